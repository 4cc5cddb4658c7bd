' Database routines for payment links, status and approval requests, a combo box fill and report
' queries bound to a target object. Every SQL text, parameter name, column name and log message
' comes from Resources2.StringTable.GetString2 by number. Statements run either on the shared
' AppState.DbConnection through SqlCommand or through DatabaseModule helpers that take a string
' dictionary of parameters. UpdateStatus2 and UpdateApproval each call SendRequest or
' SendStatusRequest before writing their own record. Every method catches its exceptions and
' passes them to AppState.HandleError with _logPrefix instead of letting them propagate, so
' FillComboBox's Boolean is the only failure signal a caller gets back.
Imports System.Data.SqlClient

Partial Public Class CheckInInfoLoader

    ''' <summary>
    ''' Builds a separated list of column values from the rows read for sPayID, writes that list
    ''' when it is not empty, then always runs one final statement for sPayID. The final statement
    ''' depends on whether iCycleID is zero. The list is built only when iCycleID is non-zero and
    ''' dicNewPayIDs has entries. If any dicNewPayIDs entry is True, dicOldPayIDlist must be
    ''' supplied and hold that client's key. Otherwise the Item lookup throws, the Catch logs it,
    ''' and the final statement is skipped.
    ''' </summary>
    Public Sub UpdatePayments(ByVal sPayID As String, Optional ByVal iCycleID As Integer = 0, Optional ByVal dicNewPayIDs As Dictionary(Of Integer, Boolean) = Nothing, Optional ByVal dicOldPayIDlist As Dictionary(Of Integer, String) = Nothing)

        Dim cmd As SqlCommand
        Dim rs As SqlDataReader
        Dim iClientID As Integer
        Dim sFunc As String
        Dim SQL As String
        Dim sNewPayIDList As String = ""
        Dim sPayMatch As String = ""

        iClientID = 0
        ' cmd and rs start as Nothing so the Finally block can tell whether they were ever
        ' created.
        cmd = Nothing
        rs = Nothing
        sFunc = ""

        Try
            If iCycleID <> 0 Then
                If Not IsNothing(dicNewPayIDs) AndAlso dicNewPayIDs.Count > 0 Then
                    SQL = Resources2.StringTable.GetString2(93124)

                    cmd = New SqlCommand
                    With cmd
                        .CommandText = SQL
                        .Connection = AppState.DbConnection
                        .CommandType = CommandType.Text
                        .Parameters.Clear()
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(93128), sPayID)
                        ' Only sPayID is bound as a parameter; the rows returned drive which
                        ' values go into the list.
                        rs = .ExecuteReader
                    End With
                    If rs.HasRows Then
                        Do While rs.Read = True
                            ' Val gives 0 for text that does not start with a number, so such rows
                            ' are checked against client ID 0. The Double result is narrowed to
                            ' Integer on assignment.
                            iClientID = Val(rs.Item(Resources2.StringTable.GetString2(93132)))
                            ' There are three cases per row. A client present and flagged True is
                            ' looked up with its old ID string from dicOldPayIDlist. A client
                            ' present but flagged False is skipped. A client absent from
                            ' dicNewPayIDs is looked up with its own ID as text. Example: rows for
                            ' clients 5, 7 and 9 with dicNewPayIDs {5: True, 7: False}. Client 5
                            ' uses dicOldPayIDlist(5), client 7 adds nothing, and client 9 uses
                            ' "9".
                            If dicNewPayIDs.ContainsKey(iClientID) = True Then
                                If dicNewPayIDs.Item(iClientID) = True Then
                                    ' A row contributes only when LookupId returns a positive
                                    ' value for this cycle.
                                    If LookupId(iCycleID, dicOldPayIDlist.Item(iClientID)) > 0 Then
                                        If sNewPayIDList = "" Then
                                            ' The first qualifying value starts the list with no
                                            ' leading separator. Later values are appended after
                                            ' the separator string from the table.
                                            sNewPayIDList = CType(rs.Item(Resources2.StringTable.GetString2(93136)), String)
                                        Else
                                            sNewPayIDList = sNewPayIDList & Resources2.StringTable.GetString2(93140) & rs.Item(Resources2.StringTable.GetString2(93144))
                                        End If
                                    End If
                                End If
                            Else
                                If LookupId(iCycleID, iClientID.ToString) > 0 Then
                                    If sNewPayIDList = "" Then
                                        sNewPayIDList = CType(rs.Item(Resources2.StringTable.GetString2(93148)), String)
                                    Else
                                        sNewPayIDList = sNewPayIDList & Resources2.StringTable.GetString2(93152) & rs.Item(Resources2.StringTable.GetString2(93156))
                                    End If
                                End If
                            End If
                        Loop
                        ' The reader must be closed before the next command runs on the same
                        ' connection, because an open SqlDataReader blocks other commands on that
                        ' SqlConnection unless multiple active result sets are enabled.
                        rs.Close()
                        cmd = Nothing
                        'If the list has any values in it save it to the client's db record.
                        If sNewPayIDList <> "" Then
                            ' The accumulated list is spliced into the SQL text itself between two
                            ' fragments, while sPayID is still passed as a parameter.
                            SQL = Resources2.StringTable.GetString2(93160) & sNewPayIDList & Resources2.StringTable.GetString2(93164)
                            cmd = New SqlCommand
                            With cmd
                                .CommandText = SQL
                                .Connection = AppState.DbConnection
                                .CommandType = CommandType.Text
                                .Parameters.Clear()
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(93168), sPayID)
                                .ExecuteNonQuery()
                            End With
                            cmd = Nothing
                        End If
                    Else
                        ' When no rows come back, the reader is closed and no list is written, but
                        ' execution still continues to the final statement.
                        rs.Close()
                    End If
                End If

                SQL = Resources2.StringTable.GetString2(93172)
                ' iCycleID is concatenated into the statement text rather than bound as a
                ' parameter.
                SQL = SQL & Resources2.StringTable.GetString2(93176) & iCycleID & Resources2.StringTable.GetString2(93180)
            Else
                SQL = Resources2.StringTable.GetString2(93184)
            End If

            ' This statement runs whenever no exception occurred before it. That includes a
            ' non-zero cycle with an empty or missing dicNewPayIDs, where the list step was
            ' skipped entirely.
            cmd = New SqlCommand
            With cmd
                .CommandText = SQL
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(93188), sPayID)
                .ExecuteNonQuery()
            End With
        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(93192), ex.Message, "")
        Finally
            ' Closes a reader left open when an exception interrupted the read loop. The shared
            ' connection is not closed here, because other methods keep using it.
            If Not IsNothing(rs) Then
                If Not rs.IsClosed Then rs.Close()
                rs = Nothing
            End If
            If Not cmd Is Nothing Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Runs one parameterized statement binding iRecordID and sValue. A failure is logged and does
    ''' not propagate to the caller.
    ''' </summary>
    Public Sub InsertRecord(ByVal sValue As String, ByVal iRecordID As Integer)
        Dim cmd As SqlCommand = Nothing
        Dim SQL As String = ""

        Try
            SQL = Resources2.StringTable.GetString2(93196)
            cmd = New SqlCommand
            With cmd
                .CommandText = SQL
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(93200), iRecordID)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(93204), sValue)
                .ExecuteNonQuery()
            End With
        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(93208), ex.Message, "")
        Finally
            If Not cmd Is Nothing Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' SendRequest runs first and handles its own errors, so its failure does not stop the status
    ''' write that follows. Status types 0 and 1 share one statement, while 2 and 3 each have their
    ''' own. Any other value leaves SQL empty, so only the request is sent. Example: iStatusType 4
    ''' runs SendRequest and writes nothing else.
    ''' </summary>
    Public Sub UpdateStatus2(ByVal iRecordID As Integer, ByVal iStatusType As Integer, ByVal sRequest As String)
        Dim cmd As SqlCommand = Nothing
        Dim SQL As String = ""

        Try
            SendRequest(sRequest)
            If iStatusType = 0 Or iStatusType = 1 Then
                SQL = Resources2.StringTable.GetString2(93212)
            ElseIf iStatusType = 2 Then
                SQL = Resources2.StringTable.GetString2(93216)
            ElseIf iStatusType = 3 Then
                SQL = Resources2.StringTable.GetString2(93220)
            End If

            ' The empty-string check is what skips the write for unrecognized status types.
            If SQL <> "" Then
                cmd = New SqlCommand
                With cmd
                    .CommandText = SQL
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .Parameters.Clear()
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(93224), iRecordID)
                    ' sRequest is bound both here and in SendRequest, so both statements receive
                    ' the same request text.
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(93228), sRequest)
                    .ExecuteNonQuery()
                End With
            End If
        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(93232), ex.Message, "")
        Finally
            If Not cmd Is Nothing Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same flow as UpdateStatus2 but sends through SendStatusRequest and uses a
    ''' different set of statements. Types 0 and 1 share one statement, and types outside 0–3 write
    ''' nothing after the request is sent.
    ''' </summary>
    Public Sub UpdateApproval(ByVal iRecordID As Integer, ByVal iStatusType As Integer, ByVal sRequest As String)
        Dim cmd As SqlCommand = Nothing
        Dim SQL As String = ""

        Try
            SendStatusRequest(sRequest)
            If iStatusType = 0 Or iStatusType = 1 Then
                SQL = Resources2.StringTable.GetString2(93236)
            ElseIf iStatusType = 2 Then
                SQL = Resources2.StringTable.GetString2(93240)
            ElseIf iStatusType = 3 Then
                SQL = Resources2.StringTable.GetString2(93244)
            End If

            If SQL <> "" Then
                cmd = New SqlCommand
                With cmd
                    .CommandText = SQL
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .Parameters.Clear()
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(93248), iRecordID)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(93252), sRequest)
                    .ExecuteNonQuery()
                End With
            End If
        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(93256), ex.Message, "")
        Finally
            If Not cmd Is Nothing Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs a single statement through DatabaseModule with the request text as its only parameter.
    ''' It logs ex.ToString, which includes the stack trace, whereas SendStatusRequest logs only
    ''' ex.Message.
    ''' </summary>
    Public Sub SendRequest(ByVal sRequest As String)
        Dim params As Dictionary(Of String, String) = Nothing
        Dim SQL As String = ""

        Try
            params = New Dictionary(Of String, String)
            params.Clear()
            SQL = Resources2.StringTable.GetString2(93260)
            params.Add(Resources2.StringTable.GetString2(93264), sRequest)
            DatabaseModule.ExecuteNonQueryWithParameters(SQL, params)
        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(93268), ex.ToString, "")
        Finally
            params = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Counterpart of SendRequest with its own statement. It is called by UpdateApproval, and its
    ''' errors are logged without stopping the caller.
    ''' </summary>
    Public Sub SendStatusRequest(ByVal sRequest As String)
        Dim params As Dictionary(Of String, String) = Nothing
        Dim SQL As String = ""

        Try
            params = New Dictionary(Of String, String)
            params.Clear()
            SQL = Resources2.StringTable.GetString2(93272)
            params.Add(Resources2.StringTable.GetString2(93276), sRequest)
            DatabaseModule.ExecuteNonQueryWithParameters(SQL, params)
        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(93280), ex.Message, "")
        Finally
            params = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Calls a stored procedure with the date range, ID filters and formatted reference date, and
    ''' appends one column of each returned row to cboList. Existing items are not cleared first, so
    ''' repeated calls accumulate entries. It returns False on an exception, or when a named
    ''' parameter read after the reader is closed holds a non-zero value.
    ''' </summary>
    Public Function FillComboBox(ByVal dtStartDate As Date, ByVal dtEndDate As Date, ByVal iFilterID As Integer, ByVal iOrgID As Integer, ByVal iLocID As Integer, ByVal cboList As ComboBox, ByVal iCPOID As Integer, Optional ByVal iGroupID As Integer = -1, Optional ByVal iExtraID As Integer = -1) As Boolean
        Dim cmd As SqlCommand = Nothing
        Dim rs As SqlDataReader = Nothing

        Try
            cmd = New SqlCommand
            With cmd
                .CommandText = Resources2.StringTable.GetString2(93284)
                .Connection = AppState.DbConnection
                .CommandType = CommandType.StoredProcedure
                With .Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(93288), dtStartDate)
                    .AddWithValue(Resources2.StringTable.GetString2(93292), dtEndDate)
                    .AddWithValue(Resources2.StringTable.GetString2(93296), iFilterID)
                    .AddWithValue(Resources2.StringTable.GetString2(93300), iOrgID)
                    .AddWithValue(Resources2.StringTable.GetString2(93304), iLocID)
                    .AddWithValue(Resources2.StringTable.GetString2(93308), iCPOID)
                    ' The reference date is sent as text produced by DateFormatting.FormatDate
                    ' rather than as a Date value.
                    .AddWithValue(Resources2.StringTable.GetString2(93312), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                    ' iGroupID and iExtraID default to -1 and are passed through unchanged, so the
                    ' procedure itself must interpret -1.
                    .AddWithValue(Resources2.StringTable.GetString2(93316), iGroupID)
                    .AddWithValue(Resources2.StringTable.GetString2(93320), iExtraID)
                    ' AddWithValue with 0 infers an integer parameter. Direction is then set on
                    ' the returned parameter object so the procedure can write back into it.
                    .AddWithValue(Resources2.StringTable.GetString2(93324), 0).Direction = ParameterDirection.Output
                End With

                rs = .ExecuteReader()
            End With

            With rs
                If .HasRows Then
                    Do While .Read()
                        cboList.Items.Add(rs(Resources2.StringTable.GetString2(93340)))
                    Loop
                End If
            End With

            ' SqlClient fills output parameter values only after the reader is closed, so the
            ' close must come before the parameter check below.
            rs.Close()
            ' Rows have already been added to cboList at this point, so a False return here leaves
            ' those items in place.
            If cmd.Parameters.Item(Resources2.StringTable.GetString2(93328)).Value <> 0 Then
                AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(93332), cmd.Parameters.Item(Resources2.StringTable.GetString2(93336)).Value, "")
                Return False
            End If

            Return True
        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(93344), ex.Message, "")
            Return False
        Finally
            ' The reader may already be closed on the normal path; calling Close again on a closed
            ' SqlDataReader is allowed.
            If Not rs Is Nothing Then rs.Close()
            If Not cmd Is Nothing Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Assembles report SQL from table fragments, choosing clauses from the report type, the
    ''' arguments and several AppState flags. For three report types it returns the text through
    ''' sQueryOut without running it. For all others it binds the query with six date parameters to
    ''' oTarget through DatabaseModule.BindLookupWithParameters. The two range strings are computed
    ''' before the Try from each main date paired with its compare date.
    ''' </summary>
    Public Sub BuildReportQuery(ByVal dtStartDate As Date, ByVal dtEndDate As Date, ByVal iFilterID As Integer, ByVal iGroupID As Integer, ByVal iLocID As Integer, ByVal oTarget As Object, ByVal iLevel As Integer, ByVal dtCompareStart As Date, ByVal dtCompareEnd As Date, ByVal iAccountID As Integer, ByVal sReportType As String, ByVal bIncludeFlag As Boolean, Optional ByRef sQueryOut As String = "", Optional ByVal iPageID As Integer = 0)
        Dim bSelectRows As Boolean
        Dim params As Dictionary(Of String, String)
        Dim SQL As String = ""
        Dim sUnused As String = ""
        Dim sFromClause As String = ""
        Dim sSubQuery As String = ""
        Dim sExtra As String = ""
        Dim sStartRange As String = DateFormatting.FormatDateRange(dtStartDate, dtCompareStart)
        Dim sEndRange As String = DateFormatting.FormatDateRange(dtEndDate, dtCompareEnd)
        Dim sTemp As String = ""

        Try
            params = New Dictionary(Of String, String)
            ' Four report types always take the row-select branch. Every other type follows
            ' AppState.IsRowSelectEnabled.
            If sReportType = Resources2.StringTable.GetString2(93348) Or sReportType = Resources2.StringTable.GetString2(93352) Or sReportType = Resources2.StringTable.GetString2(93356) Or sReportType = Resources2.StringTable.GetString2(93360) Then
                bSelectRows = True
            Else
                bSelectRows = AppState.IsRowSelectEnabled
            End If

            If bSelectRows Then
                If sReportType = Resources2.StringTable.GetString2(93364) Or sReportType = Resources2.StringTable.GetString2(93368) Then
                    SQL = Resources2.StringTable.GetString2(93372)
                Else
                    ' For report types other than the two listed, iGroupID is concatenated into
                    ' the opening fragment.
                    SQL = Resources2.StringTable.GetString2(93376) & iGroupID & Resources2.StringTable.GetString2(93380)
                End If
                If AppState.ConfigValue102 = 3 Then
                    ' This compares two strings, so the result orders dates only as far as
                    ' FormatDate's output sorts correctly as text.
                    If AppState.CurrentDateText > DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then
                        SQL &= Resources2.StringTable.GetString2(93384)
                    Else
                        SQL &= Resources2.StringTable.GetString2(93388)
                    End If
                Else
                    SQL &= Resources2.StringTable.GetString2(93392)
                End If
                ' The empty Then branch means the filter clause is omitted only when the report
                ' type matches and iFilterID is 0. For example, any other report type with
                ' iFilterID 0 still gets a filter clause containing 0.
                If sReportType = Resources2.StringTable.GetString2(93396) And iFilterID = 0 Then
                Else
                    SQL = SQL & Resources2.StringTable.GetString2(93400) & iFilterID & Resources2.StringTable.GetString2(93404)
                End If
                If bIncludeFlag Then
                    SQL &= Resources2.StringTable.GetString2(93408)
                End If
                ' Preview and non-preview both add a location clause only for a positive iLocID,
                ' but they use different fragments.
                If AppState.IsPrintPreview Then
                    If iLocID > 0 Then
                        SQL = SQL & Resources2.StringTable.GetString2(93412) & iLocID & Resources2.StringTable.GetString2(93416)
                    End If
                ElseIf iLocID > 0 Then
                    SQL = SQL & Resources2.StringTable.GetString2(93420) & iLocID & Resources2.StringTable.GetString2(93424)
                End If
                SQL &= Resources2.StringTable.GetString2(93428)
                ' iPageID is appended here even when it is 0. The subquery below adds its page
                ' clause only for positive values.
                SQL = SQL & Resources2.StringTable.GetString2(93432) & iPageID & Resources2.StringTable.GetString2(93436)

                sSubQuery = Resources2.StringTable.GetString2(93440)
                If AppState.IsCodeChanged Then
                    ' The literals 6, 4 and 5 are concatenated into the text. IsCodeChanged
                    ' selects whether only 6 or all three are used.
                    sSubQuery = sSubQuery & Resources2.StringTable.GetString2(93444) & 6 & Resources2.StringTable.GetString2(93448)
                Else
                    sSubQuery = sSubQuery & Resources2.StringTable.GetString2(93452) & 6 & Resources2.StringTable.GetString2(93456) & 4 & Resources2.StringTable.GetString2(93460) & 5 & Resources2.StringTable.GetString2(93464)
                End If
                If iPageID > 0 Then
                    sSubQuery = sSubQuery & Resources2.StringTable.GetString2(93468) & iPageID & Resources2.StringTable.GetString2(93472)
                End If
                sSubQuery &= Resources2.StringTable.GetString2(93476)
                SQL &= sSubQuery

                ' The FROM text is kept in a variable so the printer-ready block below can reuse
                ' the same fragment.
                sFromClause = Resources2.StringTable.GetString2(93480)
                SQL &= sFromClause
                ' The account clause applies only at levels 2 and 3 with a positive account ID.
                If (iLevel = 2 Or iLevel = 3) AndAlso iAccountID > 0 Then
                    SQL = SQL & Resources2.StringTable.GetString2(93484) & iAccountID & Resources2.StringTable.GetString2(93488)
                End If
                SQL = SQL & Resources2.StringTable.GetString2(93492) & iPageID & Resources2.StringTable.GetString2(93496)
                SQL &= Resources2.StringTable.GetString2(93500)
                ' When ActiveRequestCount is exactly 9, an account clause is added even if
                ' iAccountID is 0 or negative.
                If AppState.ActiveRequestCount = 9 Then
                    SQL = SQL & Resources2.StringTable.GetString2(93504) & iAccountID & Resources2.StringTable.GetString2(93508)
                End If

                ' When the printer is ready, a second block is appended that repeats the checks
                ' above with its own fragments. It adds CompanyId clauses and the literals 2 and
                ' 3. Unlike the first block, preview with no location appends a fragment of its
                ' own.
                If AppState.IsPrinterReady Then
                    SQL &= Resources2.StringTable.GetString2(93512)
                    If sReportType = Resources2.StringTable.GetString2(93516) Or sReportType = Resources2.StringTable.GetString2(93520) Then
                        SQL &= Resources2.StringTable.GetString2(93524)
                    Else
                        SQL = SQL & Resources2.StringTable.GetString2(93528) & iGroupID & Resources2.StringTable.GetString2(93532)
                    End If
                    If AppState.ConfigValue102 = 3 Then
                        If AppState.CurrentDateText > DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then
                            SQL &= Resources2.StringTable.GetString2(93536)
                        Else
                            SQL &= Resources2.StringTable.GetString2(93540)
                        End If
                    Else
                        SQL &= Resources2.StringTable.GetString2(93544)
                    End If
                    If sReportType = Resources2.StringTable.GetString2(93548) And iFilterID = 0 Then
                    Else
                        SQL = SQL & Resources2.StringTable.GetString2(93552) & iFilterID & Resources2.StringTable.GetString2(93556)
                    End If
                    If bIncludeFlag Then
                        SQL &= Resources2.StringTable.GetString2(93560)
                    End If
                    If AppState.IsPrintPreview Then
                        If iLocID > 0 Then
                            SQL = SQL & Resources2.StringTable.GetString2(93564) & iLocID & Resources2.StringTable.GetString2(93568)
                        Else
                            SQL &= Resources2.StringTable.GetString2(93572)
                        End If
                    ElseIf iLocID > 0 Then
                        SQL = SQL & Resources2.StringTable.GetString2(93576) & iLocID & Resources2.StringTable.GetString2(93580)
                    End If
                    SQL &= Resources2.StringTable.GetString2(93584)
                    SQL &= sExtra
                    SQL = SQL & Resources2.StringTable.GetString2(93588) & 2 & Resources2.StringTable.GetString2(93592) & 3 & Resources2.StringTable.GetString2(93596) & iPageID & Resources2.StringTable.GetString2(93600)
                    ' CompanyId clauses are added only for positive values, and the value is
                    ' concatenated into the text.
                    If CompanyId > 0 Then
                        SQL = SQL & Resources2.StringTable.GetString2(93604) & CompanyId & Resources2.StringTable.GetString2(93608)
                    End If
                    SQL &= Resources2.StringTable.GetString2(93612)
                    SQL &= sFromClause
                    If (iLevel = 2 Or iLevel = 3) AndAlso iAccountID > 0 Then
                        SQL = SQL & Resources2.StringTable.GetString2(93616) & iAccountID & Resources2.StringTable.GetString2(93620)
                    End If
                    SQL = SQL & Resources2.StringTable.GetString2(93624) & iPageID & Resources2.StringTable.GetString2(93628)
                    SQL &= Resources2.StringTable.GetString2(93632)
                    If AppState.ActiveRequestCount = 9 Then
                        SQL = SQL & Resources2.StringTable.GetString2(93636) & iAccountID & Resources2.StringTable.GetString2(93640)
                    End If
                    SQL = SQL & Resources2.StringTable.GetString2(93644) & 2 & Resources2.StringTable.GetString2(93648) & 3 & Resources2.StringTable.GetString2(93652)
                    If CompanyId > 0 Then
                        SQL = SQL & Resources2.StringTable.GetString2(93656) & CompanyId & Resources2.StringTable.GetString2(93660) & iPageID & Resources2.StringTable.GetString2(93664)
                    End If
                    SQL &= Resources2.StringTable.GetString2(93668)
                    ' One report type gets an extra clause carrying the literals 2 and 3 at the
                    ' end of the printer-ready block.
                    If sReportType = Resources2.StringTable.GetString2(93672) Then
                        SQL = SQL & Resources2.StringTable.GetString2(93676) & 2 & Resources2.StringTable.GetString2(93680) & 3 & Resources2.StringTable.GetString2(93684)
                    End If
                End If
            Else
                ' Without row selection, the clauses are chosen by ConfigValue102 (3 or 4 versus
                ' anything else) combined with the same string comparison of the current and
                ' reference dates.
                SQL = Resources2.StringTable.GetString2(93688)
                If AppState.ConfigValue102 = 3 Or AppState.ConfigValue102 = 4 Then
                    If AppState.CurrentDateText > DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then
                        SQL &= Resources2.StringTable.GetString2(93692)
                    Else
                        SQL &= Resources2.StringTable.GetString2(93696)
                    End If
                ElseIf AppState.CurrentDateText > DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then
                    SQL &= Resources2.StringTable.GetString2(93700)
                Else
                    SQL &= Resources2.StringTable.GetString2(93704)
                End If
                If iGroupID > 0 Then
                    SQL = SQL & Resources2.StringTable.GetString2(93708) & iGroupID & Resources2.StringTable.GetString2(93712)
                End If
                If AppState.IsPrintPreview Then
                    If iLocID > 0 Then
                        SQL = SQL & Resources2.StringTable.GetString2(93716) & iLocID & Resources2.StringTable.GetString2(93720)
                    Else
                        ' In preview, a location of 0 or less gets a fixed fragment instead of
                        ' being concatenated.
                        SQL &= Resources2.StringTable.GetString2(93724)
                    End If
                ElseIf iLocID <> -1 Then
                    SQL = SQL & Resources2.StringTable.GetString2(93728) & iLocID & Resources2.StringTable.GetString2(93732)
                End If
                If iFilterID > 0 Then
                    SQL = SQL & Resources2.StringTable.GetString2(93736) & iFilterID & Resources2.StringTable.GetString2(93740)
                End If
                If AppState.ActiveRequestCount = 9 Then
                    SQL = SQL & Resources2.StringTable.GetString2(93744) & iAccountID & Resources2.StringTable.GetString2(93748)
                End If
            End If

            ' The closing fragment is added for every report type except the two named here.
            If Not (sReportType = Resources2.StringTable.GetString2(93752)) And Not (sReportType = Resources2.StringTable.GetString2(93756)) Then
                SQL &= Resources2.StringTable.GetString2(93760)
            End If

            ' For these three report types, the built text is handed back through sQueryOut and
            ' nothing is executed or bound. The date parameters below are not produced for them.
            ' For all other types, sQueryOut keeps whatever the caller passed in.
            If sReportType = Resources2.StringTable.GetString2(93764) Or sReportType = Resources2.StringTable.GetString2(93768) Or sReportType = Resources2.StringTable.GetString2(93772) Then
                sQueryOut = SQL
                Exit Sub
            End If

            params.Clear()
            ' All six parameter values are strings, so dates go to the database as FormatDate
            ' text.
            params.Add(Resources2.StringTable.GetString2(93776), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
            params.Add(Resources2.StringTable.GetString2(93780), AppState.CurrentDateText)
            params.Add(Resources2.StringTable.GetString2(93784), sStartRange)
            params.Add(Resources2.StringTable.GetString2(93788), sEndRange)
            params.Add(Resources2.StringTable.GetString2(93792), DateFormatting.FormatDate(CStr(dtStartDate), False, True, True))
            ' The end parameter is one day before dtEndDate, so the value sent is the last day
            ' preceding the supplied end.
            params.Add(Resources2.StringTable.GetString2(93796), DateFormatting.FormatDate(CStr(dtEndDate.AddDays(-1)), False, True, True))
            DatabaseModule.BindLookupWithParameters(SQL, oTarget, params, False, False)
        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(93800), ex.Message, "")
        Finally
            params = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Builds and binds a report query for one report ID to oTarget. It does nothing when the
    ''' printer is not ready or iReportID is not positive. Unlike BuildReportQuery, it sends
    ''' dtEndDate unshifted and has no path that returns the SQL instead of running it.
    ''' </summary>
    Public Sub SubmitReportRequest(ByVal dtStartDate As Date, ByVal dtEndDate As Date, ByVal iReportID As Integer, ByVal oTarget As Object, ByVal iLevel As Integer, ByVal dtCompareStart As Date, ByVal dtCompareEnd As Date, ByVal iAccountID As Integer, ByVal sReportType As String, ByVal bIncludeFlag As Boolean)
        Dim bSelectRows As Boolean
        Dim params As Dictionary(Of String, String)
        Dim SQL As String = ""
        Dim sStartDate As String = ""
        Dim sEndDate As String = ""

        Try
            If Not AppState.IsPrinterReady Or iReportID <= 0 Then
                Exit Sub
            End If

            params = New Dictionary(Of String, String)
            sStartDate = DateFormatting.FormatDate(CStr(dtStartDate), False, True, True)
            sEndDate = DateFormatting.FormatDate(CStr(dtEndDate), False, True, True)

            ' Only one report type forces the row-select form. Every other type follows
            ' AppState.IsRowSelectEnabled.
            If sReportType = Resources2.StringTable.GetString2(93804) Then
                bSelectRows = True
            Else
                bSelectRows = AppState.IsRowSelectEnabled
            End If

            If bSelectRows Then
                ' iReportID is concatenated into the statement text. bIncludeFlag, CompanyId,
                ' level and account then add optional clauses.
                SQL = Resources2.StringTable.GetString2(93808) & iReportID & Resources2.StringTable.GetString2(93812)
                If bIncludeFlag Then
                    SQL &= Resources2.StringTable.GetString2(93816)
                End If
                SQL &= Resources2.StringTable.GetString2(93820)
                If CompanyId > 0 Then
                    SQL &= Resources2.StringTable.GetString2(93824)
                End If
                SQL &= Resources2.StringTable.GetString2(93828)
                SQL = SQL & Resources2.StringTable.GetString2(93832) & 2 & Resources2.StringTable.GetString2(93836) & 3 & Resources2.StringTable.GetString2(93840)
                SQL &= Resources2.StringTable.GetString2(93844)
                ' As in BuildReportQuery, the account clause needs level 2 or 3 and a positive
                ' account ID.
                If (iLevel = 2 Or iLevel = 3) AndAlso iAccountID > 0 Then
                    SQL = SQL & Resources2.StringTable.GetString2(93848) & iAccountID & Resources2.StringTable.GetString2(93852)
                End If
                SQL &= Resources2.StringTable.GetString2(93856)
                ' ActiveRequestCount equal to 9 appends the account clause regardless of level or
                ' the sign of iAccountID.
                If AppState.ActiveRequestCount = 9 Then
                    SQL = SQL & Resources2.StringTable.GetString2(93860) & iAccountID & Resources2.StringTable.GetString2(93864)
                End If
            Else
                ' The non-row-select form ignores bIncludeFlag, level and CompanyId. Only the
                ' request-count check can extend it.
                SQL = Resources2.StringTable.GetString2(93868) & iReportID & Resources2.StringTable.GetString2(93872)
                If AppState.ActiveRequestCount = 9 Then
                    SQL = SQL & Resources2.StringTable.GetString2(93876) & iAccountID & Resources2.StringTable.GetString2(93880)
                End If
            End If

            params.Clear()
            ' The same CompanyId > 0 test decides both the extra row-select fragment above and
            ' this parameter, so they stay in step. In the other branch the parameter is still
            ' added when CompanyId is positive.
            If CompanyId > 0 Then
                params.Add(Resources2.StringTable.GetString2(93884), CStr(CompanyId))
            End If
            ' Start and end dates are sent exactly as formatted at the top, with no one-day shift
            ' on the end date.
            params.Add(Resources2.StringTable.GetString2(93888), sStartDate)
            params.Add(Resources2.StringTable.GetString2(93892), sEndDate)
            params.Add(Resources2.StringTable.GetString2(93896), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
            DatabaseModule.BindLookupWithParameters(SQL, oTarget, params, False, False)
        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(93900), ex.Message, "")
        Finally
            params = Nothing
        End Try
    End Sub

End Class
