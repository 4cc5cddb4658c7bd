' Loads per-session state into the shared AppState module. That state is report-permission flags
' from SQL Server, three lookup DataTables read over an OLE DB connection, and four keyed
' Collections, along with helpers for INI values, file bytes, date-range existence checks and a
' date built from the assembly version. Each database method reuses the module-level DbConnection
' or OleConnection and takes its query text from Resources2.StringTable by numeric id, so the
' statements are not visible here. Most failures go to HandleError with _errorPrefix instead of
' being thrown, so callers get default results (baseline flags, empty collections, False, Nothing
' or an empty string). Readers are closed in Finally blocks so the next command on the shared
' connection does not meet an open reader.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Text
Imports System.IO
Imports ELTETIX.Libraries.Enumerations

Partial Module AppState

    ''' <summary>
    ''' Resets the 41 report flags to a baseline, then raises to 1 each flag whose privilege row the
    ''' query returns for ClientModuleId. After the baseline a flag is only ever set to 1. In a beta
    ''' build every flag therefore stays 1 whatever the rows say; otherwise a flag is 1 only when a
    ''' matching row came back. If the query fails, the flags keep their baseline.
    ''' </summary>
    Public Sub LoadReportPrivileges()
        Dim rs As SqlClient.SqlDataReader = Nothing
        Dim cmdTPV As SqlClient.SqlCommand = Nothing
        Dim sTempSQL As String = ""

        Try
            ' The baseline must be written before the rows are read because the loop never clears
            ' a flag; without it a privilege missing from this query would keep the value from an
            ' earlier call.
            If (gblnBetaVersion = True) Then
                ConfigValue56 = 1
                ConfigValue57 = 1
                ConfigValue58 = 1
                ConfigValue59 = 1
                ConfigValue60 = 1
                ConfigValue61 = 1
                ConfigValue62 = 1
                ConfigValue63 = 1
                ConfigValue64 = 1
                ConfigValue65 = 1
                ConfigValue67 = 1
                ConfigValue68 = 1
                ConfigValue69 = 1
                ConfigValue70 = 1
                ConfigValue71 = 1
                ConfigValue72 = 1
                ConfigValue73 = 1
                ConfigValue74 = 1
                ConfigValue75 = 1
                ConfigValue76 = 1
                ConfigValue77 = 1
                ConfigValue78 = 1
                ConfigValue79 = 1
                ConfigValue80 = 1
                ConfigValue66 = 1
                ConfigValue96 = 1
                ConfigValue95 = 1
                ConfigValue81 = 1
                ConfigValue82 = 1
                ConfigValue83 = 1
                ConfigValue84 = 1
                ConfigValue85 = 1
                ConfigValue86 = 1
                ConfigValue87 = 1
                ConfigValue88 = 1
                ConfigValue89 = 1
                ConfigValue90 = 1
                ConfigValue91 = 1
                ConfigValue92 = 1
                ConfigValue93 = 1
                ConfigValue94 = 1
            Else
                ConfigValue56 = 0
                ConfigValue57 = 0
                ConfigValue58 = 0
                ConfigValue59 = 0
                ConfigValue60 = 0
                ConfigValue61 = 0
                ConfigValue62 = 0
                ConfigValue63 = 0
                ConfigValue64 = 0
                ConfigValue65 = 0
                ConfigValue67 = 0
                ConfigValue68 = 0
                ConfigValue69 = 0
                ConfigValue70 = 0
                ConfigValue71 = 0
                ConfigValue72 = 0
                ConfigValue73 = 0
                ConfigValue74 = 0
                ConfigValue75 = 0
                ConfigValue76 = 0
                ConfigValue77 = 0
                ConfigValue78 = 0
                ConfigValue79 = 0
                ConfigValue80 = 0
                ConfigValue66 = 0
                ConfigValue96 = 0
                ConfigValue95 = 0
                ConfigValue81 = 0
                ConfigValue82 = 0
                ConfigValue83 = 0
                ConfigValue84 = 0
                ConfigValue85 = 0
                ConfigValue86 = 0
                ConfigValue87 = 0
                ConfigValue88 = 0
                ConfigValue89 = 0
                ConfigValue90 = 0
                ConfigValue91 = 0
                ConfigValue92 = 0
                ConfigValue93 = 0
                ConfigValue94 = 0
            End If

            ' The module id is spliced between two stored SQL fragments, and the full text is kept
            ' in sTempSQL so the SqlException handler can log exactly what was run.
            sTempSQL = Resources2.StringTable.GetString2(228892) & ClientModuleId & Resources2.StringTable.GetString2(228896)

            cmdTPV = New SqlClient.SqlCommand
            With cmdTPV
                .CommandText = sTempSQL
                .Connection = DbConnection
                .CommandType = CommandType.Text
                rs = .ExecuteReader

                ' No rows leaves every flag at its baseline.
                If rs.HasRows = True Then
                    While rs.Read = True
                        ' Each row's value in the named column is compared with the
                        ' gEnumReportPrivileges members. Values that match none are ignored, and
                        ' duplicate rows just set the same flag again. The mapping is not in
                        ' numeric order: MonthlyBusinessSourceReport sets 79,
                        ' MonthlyOtherChargeReport sets 78 and ShiftReportForPastDate sets 66.
                        ' Check both sides when adding a report.
                        Select Case rs(Resources2.StringTable.GetString2(228900))
                            Case gEnumReportPrivileges.DailyReport
                                ConfigValue56 = 1
                            Case gEnumReportPrivileges.DailyRentalReport
                                ConfigValue57 = 1
                            Case gEnumReportPrivileges.ShiftReport
                                ConfigValue58 = 1
                            Case gEnumReportPrivileges.SummaryReport
                                ConfigValue59 = 1
                            Case gEnumReportPrivileges.BalanceReport
                                ConfigValue60 = 1
                            Case gEnumReportPrivileges.DailyCollectionReport
                                ConfigValue61 = 1
                            Case gEnumReportPrivileges.CreditCardCollectionReport
                                ConfigValue62 = 1
                            Case gEnumReportPrivileges.OtherChargeSummaryReport
                                ConfigValue63 = 1
                            Case gEnumReportPrivileges.DailyTaxDetailReport
                                ConfigValue64 = 1
                            Case gEnumReportPrivileges.CreditCardActivityReport
                                ConfigValue65 = 1
                            Case gEnumReportPrivileges.BusinessSourceAgingReport
                                ConfigValue67 = 1
                            Case gEnumReportPrivileges.MonthlyReport
                                ConfigValue68 = 1
                            Case gEnumReportPrivileges.MonthlyRentalReport
                                ConfigValue69 = 1
                            Case gEnumReportPrivileges.StatisticsReport
                                ConfigValue70 = 1
                            Case gEnumReportPrivileges.MonthlyCollectionReport
                                ConfigValue71 = 1
                            Case gEnumReportPrivileges.CreditCardReport
                                ConfigValue72 = 1
                            Case gEnumReportPrivileges.TaxExemptReport
                                ConfigValue73 = 1
                            Case gEnumReportPrivileges.TaxExemptClaimReport
                                ConfigValue74 = 1
                            Case gEnumReportPrivileges.MonthlyTaxDetailReport
                                ConfigValue75 = 1
                            Case gEnumReportPrivileges.BadDebtsReport
                                ConfigValue76 = 1
                            Case gEnumReportPrivileges.HostelStatisticsReport
                                ConfigValue77 = 1
                            Case gEnumReportPrivileges.MonthlyBusinessSourceReport
                                ConfigValue79 = 1
                            Case gEnumReportPrivileges.MonthlyOtherChargeReport
                                ConfigValue78 = 1
                            Case gEnumReportPrivileges.MultipleCurrencyReport
                                ConfigValue80 = 1
                            Case gEnumReportPrivileges.MonthlySalesReport
                                ConfigValue95 = 1
                            Case gEnumReportPrivileges.MonthlyBalanceDueReport
                                ConfigValue96 = 1
                            Case gEnumReportPrivileges.YearlyReport
                                ConfigValue81 = 1
                            Case gEnumReportPrivileges.YearlyRentalReport
                                ConfigValue82 = 1
                            Case gEnumReportPrivileges.MTDYTDComparisionReport
                                ConfigValue83 = 1
                            Case gEnumReportPrivileges.RoomSoldReport
                                ConfigValue84 = 1
                            Case gEnumReportPrivileges.ClassificationReport
                                ConfigValue85 = 1
                            Case gEnumReportPrivileges.GuestStaySummaryReport
                                ConfigValue86 = 1
                            Case gEnumReportPrivileges.ReservationDetailReport
                                ConfigValue87 = 1
                            Case gEnumReportPrivileges.UnitHistoryReport
                                ConfigValue88 = 1
                            Case gEnumReportPrivileges.DailyRateChangeReport
                                ConfigValue89 = 1
                            Case gEnumReportPrivileges.BookingExpireReport
                                ConfigValue90 = 1
                            Case gEnumReportPrivileges.MonthlyCommissionReport
                                ConfigValue91 = 1
                            Case gEnumReportPrivileges.MonthlyUndoReport
                                ConfigValue92 = 1
                            Case gEnumReportPrivileges.MonthlyRefundReport
                                ConfigValue93 = 1
                            Case gEnumReportPrivileges.ShiftReportForPastDate
                                ConfigValue66 = 1
                            Case gEnumReportPrivileges.LedgerSummaryReports
                                ConfigValue94 = 1
                        End Select
                    End While
                End If

            End With
            ' Return inside Try still runs the Finally block, which closes the reader.
            Return

        Catch eSQL As SqlException
            ' SQL failures pass the statement text along for diagnosis; other failures pass none.
            HandleError(_errorPrefix + Resources2.StringTable.GetString2(228904), eSQL.Message, sTempSQL)

        Catch eGen As Exception
            HandleError(_errorPrefix + Resources2.StringTable.GetString2(228908), eGen.Message, "")

        Finally
            ' The reader is closed here on every path, success or error, so the shared
            ' DbConnection is free for the next command.
            If IsNothing(rs) = False Then
                If rs.IsClosed = False Then rs.Close()
                rs = Nothing
            End If
            If IsNothing(cmdTPV) = False Then
                cmdTPV.Parameters.Clear()
                cmdTPV = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Reloads up to three module DataTables from OleConnection, each only while its flag is True,
    ''' and clears that flag after a successful Fill so later calls skip the table until something
    ''' sets the flag again. Each table is replaced by a new empty DataTable before filling. A
    ''' failure therefore leaves that global empty or partly filled with its flag still True, so the
    ''' next call retries it, while tables handled earlier in the same call keep their new data.
    ''' </summary>
    Public Sub LoadLookupTables()

        Dim adpAll As OleDbDataAdapter
        Dim sTemp As String = ""

        Try 'Set up temp tables in dedicated connection


            ' The flag is reset only after Fill returns; an exception jumps past the reset.
            If IsDeviceOnline = True Then
                dtRefTab = New DataTable
                sTemp = Resources2.StringTable.GetString2(228912)
                adpAll = New OleDbDataAdapter(sTemp, OleConnection)
                adpAll.Fill(dtRefTab)
                adpAll = Nothing
                IsDeviceOnline = False
            End If

            If IsDeviceCalibrated = True Then
                dtCodeSign = New DataTable
                sTemp = Resources2.StringTable.GetString2(228916)
                adpAll = New OleDbDataAdapter(sTemp, OleConnection)
                adpAll.Fill(dtCodeSign)
                adpAll = Nothing
                IsDeviceCalibrated = False
            End If

            If IsDeviceBusy = True Then
                LookupTable = New DataTable
                sTemp = Resources2.StringTable.GetString2(228920)
                adpAll = New OleDbDataAdapter(sTemp, OleConnection)
                adpAll.Fill(LookupTable)
                adpAll = Nothing
                IsDeviceBusy = False
            End If

        Catch eSQL As OleDbException
            ' sTemp holds the last query attempted, which shows which of the three tables failed.
            HandleError(_errorPrefix + Resources2.StringTable.GetString2(228924), eSQL.Message, sTemp)

        Catch eGen As Exception
            HandleError(_errorPrefix + Resources2.StringTable.GetString2(228928), eGen.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds PendingItems from one stored query: each row adds the first named column's raw
    ''' value as the item, keyed by the second column converted to String. The collection is
    ''' replaced before the query runs, so on failure callers see an empty or partly filled
    ''' collection, not the previous contents.
    ''' </summary>
    Public Sub LoadAnoCollection()
        Dim rs As SqlClient.SqlDataReader = Nothing
        Dim sTemp As String = ""
        Dim cmdTPV As SqlClient.SqlCommand = Nothing

        Try
            ' The query text is read first so the error message can include it even when the
            ' failure comes later.
            sTemp = Resources2.StringTable.GetString2(228932)

1:          PendingItems = New Collection
2:          PendingItems.Clear()              'Clear existing collection -- did we previously create it?

3:          cmdTPV = New SqlClient.SqlCommand
4:          With cmdTPV
5:              .Parameters.Clear()
6:              .CommandType = CommandType.Text
7:              .CommandText = sTemp
8:              .Connection = DbConnection
9:              rs = .ExecuteReader()
            End With

10:         If rs.HasRows = True Then
11:             While rs.Read = True
12:                 PendingItems.Add(rs(Resources2.StringTable.GetString2(228936)), CStr(rs(Resources2.StringTable.GetString2(228940))))
13:
                End While               'read data
            End If

14:         rs.Close()
            ' Exit Sub still passes through Finally; the reader is already closed by then, so only
            ' the reference is dropped.
            Exit Sub

        Catch eGen As Exception
            ' Erl() returns the most recent numeric label reached before the error, so the log
            ' shows which step failed, such as label 9 for ExecuteReader or label 12 for Add.
            ' Collection keys must be unique, so two rows with the same key raise an error at
            ' label 12 and stop the load, keeping the rows added before it.
            HandleError(_errorPrefix + Resources2.StringTable.GetString2(228944), eGen.ToString, Resources2.StringTable.GetString2(228948) + CStr(Erl()) + sTemp)

        Finally
            If IsNothing(rs) = False Then
                If rs.IsClosed = False Then rs.Close()
                rs = Nothing
            End If
            cmdTPV = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Follows the same steps as LoadAnoCollection, filling CompletedItems from its own stored
    ''' query and column names. A duplicate key likewise ends the load with an error, keeping the
    ''' rows read so far.
    ''' </summary>
    Public Sub LoadAnpCollection()
        Dim rs As SqlClient.SqlDataReader = Nothing
        Dim sTemp As String = ""
        Dim cmdTPV As SqlClient.SqlCommand = Nothing

        Try
            sTemp = Resources2.StringTable.GetString2(228952)

1:          CompletedItems = New Collection
2:          CompletedItems.Clear()              'Clear existing collection -- did we previously create it?

3:          cmdTPV = New SqlClient.SqlCommand
4:          With cmdTPV
5:              .Parameters.Clear()
6:              .CommandType = CommandType.Text
7:              .CommandText = sTemp
8:              .Connection = DbConnection
9:              rs = .ExecuteReader()
            End With

10:         If rs.HasRows = True Then
11:             While rs.Read = True
12:                 CompletedItems.Add(rs(Resources2.StringTable.GetString2(228956)), CStr(rs(Resources2.StringTable.GetString2(228960))))
13:
                End While               'read data
            End If

14:         rs.Close()
            Exit Sub

        Catch eGen As Exception
            ' Logs the Erl() label and the query text, as the other collection loaders do.
            HandleError(_errorPrefix + Resources2.StringTable.GetString2(228964), eGen.ToString, Resources2.StringTable.GetString2(228968) + CStr(Erl()) + sTemp)

        Finally
            If IsNothing(rs) = False Then
                If rs.IsClosed = False Then rs.Close()
                rs = Nothing
            End If
            cmdTPV = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Follows the same steps to fill ContactList, with the same unique-key rule and partial result
    ''' on failure.
    ''' </summary>
    Public Sub LoadApmCollection()
        Dim rs As SqlClient.SqlDataReader = Nothing
        Dim sTemp As String = ""
        Dim cmdTPV As SqlClient.SqlCommand = Nothing

        Try
            sTemp = Resources2.StringTable.GetString2(228972)

1:          ContactList = New Collection
2:          ContactList.Clear()              'Clear existing collection -- did we previously create it?

3:          cmdTPV = New SqlClient.SqlCommand
4:          With cmdTPV
5:              .Parameters.Clear()
6:              .CommandType = CommandType.Text
7:              .CommandText = sTemp
8:              .Connection = DbConnection
9:              rs = .ExecuteReader()
            End With

10:         If rs.HasRows = True Then
11:             While rs.Read = True
12:                 ContactList.Add(rs(Resources2.StringTable.GetString2(228976)), CStr(rs(Resources2.StringTable.GetString2(228980))))
13:
                End While               'read data
            End If

14:         rs.Close()
            Exit Sub

        Catch eGen As Exception
            HandleError(_errorPrefix + Resources2.StringTable.GetString2(228984), eGen.ToString, Resources2.StringTable.GetString2(228988) + CStr(Erl()) + sTemp)

        Finally
            If IsNothing(rs) = False Then
                If rs.IsClosed = False Then rs.Close()
                rs = Nothing
            End If
            cmdTPV = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Follows the same steps to fill ContactHistory.
    ''' </summary>
    Public Sub LoadApnCollection()
        Dim rs As SqlClient.SqlDataReader = Nothing
        Dim sTemp As String = ""
        Dim cmdTPV As SqlClient.SqlCommand = Nothing

        Try
            sTemp = Resources2.StringTable.GetString2(228992)

            ' These two steps carry no numeric label, so an error here would make Erl() report 0,
            ' not a step number.
            ContactHistory = New Collection
            ContactHistory.Clear()              'Clear existing collection -- did we previously create it?

3:          cmdTPV = New SqlClient.SqlCommand
4:          With cmdTPV
5:              .Parameters.Clear()
6:              .CommandType = CommandType.Text
7:              .CommandText = sTemp
8:              .Connection = DbConnection
9:              rs = .ExecuteReader()
            End With

10:         If rs.HasRows = True Then
11:             While rs.Read = True
12:                 ContactHistory.Add(rs(Resources2.StringTable.GetString2(228996)), CStr(rs(Resources2.StringTable.GetString2(229000))))
13:
                End While               'read data
            End If

14:         rs.Close()
            Exit Sub

        Catch eGen As Exception
            HandleError(_errorPrefix + Resources2.StringTable.GetString2(229004), eGen.ToString, Resources2.StringTable.GetString2(229008) + CStr(Erl()) + sTemp)

        Finally
            If IsNothing(rs) = False Then
                If rs.IsClosed = False Then rs.Close()
                rs = Nothing
            End If
            cmdTPV = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Reads one value from an INI file through the Win32 GetPrivateProfileString call into a
    ''' 600-character buffer. The call returns the count of characters copied, which Left uses to
    ''' cut the buffer text. The value then passes through txtTemp on the TapeChartForm default
    ''' instance before trimming, so each call also changes that text box. Any exception yields an
    ''' empty string.
    ''' </summary>
    Public Function RenderTemplateText(ByVal sSection As String, ByVal sKey As String, ByVal sFile As String) As String

        Dim liReturn As Int32
        Dim clkStr As New System.Text.StringBuilder(600)

        Try

            ' With a null default, a missing section or key copies zero characters and so gives an
            ' empty result.
            Dim sTemp As String = Nothing

            ' The buffer's Capacity is passed as its size, so longer values come back cut to fit.
            liReturn = GetPrivateProfileString(sSection, sKey, sTemp, clkStr, clkStr.Capacity, sFile)
            ' Referencing My.Forms.TapeChartForm creates the form's default instance if none
            ' exists yet.
            My.Forms.TapeChartForm.txtTemp.Text = Left(clkStr.ToString, liReturn)
            RenderTemplateText = Trim(My.Forms.TapeChartForm.txtTemp.Text)
            Exit Function

        Catch eGen As Exception
            HandleError(_errorPrefix + Resources2.StringTable.GetString2(229012), eGen.Message, "")
            RenderTemplateText = ""
        End Try

    End Function

    ''' <summary>
    ''' Writes sValue under sSection and sKey in sFile through WritePrivateProfileString. Only
    ''' managed exceptions reach HandleError; the API's return value is not examined.
    ''' </summary>
    Public Sub ExecuteSafely(ByVal sSection As String, ByVal sKey As String, ByVal sValue As String, ByVal sFile As String)

        Try
            WritePrivateProfileString(sSection, sKey, sValue, sFile)

        Catch eGen As Exception
            HandleError(_errorPrefix + Resources2.StringTable.GetString2(229016), eGen.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Returns the whole file as a byte array. It returns Nothing for a null or empty path or for
    ''' any failure, such as a missing file, denied access or a length beyond Int32.MaxValue, and
    ''' these failures are not passed to HandleError.
    ''' </summary>
    Public Function ReadFileBytes(ByVal sPath As String) As Byte()
        Dim bytes As Byte() = Nothing

        If String.IsNullOrEmpty(sPath) Then
            Return Nothing
        End If

        Dim fs As FileStream = Nothing
        Try
            Dim reader As BinaryReader
            Dim info As New FileInfo(sPath)
            ' The length comes from FileInfo before the file is opened. Convert.ToInt32 throws
            ' OverflowException for lengths above Int32.MaxValue, which lands in the Catch.
            Dim lLength As Long = info.Length
            fs = New FileStream(sPath, FileMode.Open, FileAccess.Read)
            reader = New BinaryReader(fs)
            bytes = reader.ReadBytes(Convert.ToInt32(lLength))
            info = Nothing
            lLength = 0
            fs.Close()
            fs.Dispose()
            reader.Close()
            ReadFileBytes = bytes

        Catch eGen As Exception
            ReadFileBytes = Nothing
        Finally
            ' On success this repeats the earlier Dispose, which FileStream tolerates; on failure
            ' it is what releases the file handle.
            If fs IsNot Nothing Then fs.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Returns True when the chosen query yields at least one row. An iValue1 of -1 selects the
    ''' range query from dDate to dDate plus iDays and ignores iValue2 and iValue3. Any other
    ''' iValue1 selects the query on dDate with all three integers and ignores iDays. Example:
    ''' iValue1 = -1 and iDays = 3 checks dDate through three days later; with the default iDays of
    ''' 0 both bounds are the same formatted date.
    ''' </summary>
    Public Function HasRecordInDateRange(ByVal dDate As DateTime, ByVal iValue1 As Integer, ByVal iValue2 As Integer, ByVal iValue3 As Integer, Optional ByVal iDays As Integer = 0) As Boolean
        Dim cmdTPV As SqlClient.SqlCommand
        Dim rs As SqlClient.SqlDataReader
        Dim sSQL As String = ""

        cmdTPV = New SqlClient.SqlCommand
        rs = Nothing

        Try
            If iValue1 <> -1 Then
                With cmdTPV
                    sSQL = Resources2.StringTable.GetString2(229020)
                    .CommandText = sSQL
                    .Connection = DbConnection
                    .CommandType = CommandType.Text
                    .Parameters.Clear()
                    ' Dates go through CStr and DateFormatting.FormatDate before binding, so the
                    ' parameter value is a String, not a DateTime.
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(229024), DateFormatting.FormatDate(CStr(dDate), False, True, True))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(229028), iValue1)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(229032), iValue2)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(229036), iValue3)
                    rs = .ExecuteReader
                End With
            Else
                With cmdTPV
                    sSQL = Resources2.StringTable.GetString2(229040)
                    .CommandText = sSQL
                    .Connection = DbConnection
                    .CommandType = CommandType.Text
                    .Parameters.Clear()
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(229044), DateFormatting.FormatDate(CStr(dDate), False, True, True))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(229048), DateFormatting.FormatDate(CStr(dDate.AddDays(iDays)), False, True, True))
                    rs = .ExecuteReader
                End With
            End If

            ' Only existence matters here; no row is actually read.
            If rs.HasRows Then
                rs.Close()
                Return True
            End If
            Return False

        Catch eGen As Exception
            HandleError(_errorPrefix + Resources2.StringTable.GetString2(229052), eGen.Message, "")
            ' An error reports False, the same as no match, so callers cannot tell the two apart.
            Return False

        Finally
            ' On the True path the reader was already closed; SqlDataReader.Close tolerates being
            ' called again.
            If rs IsNot Nothing Then rs.Close()
            cmdTPV.Parameters.Clear()
            cmdTPV = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Builds a DateTime from the executing assembly's version. Build is taken as whole days
    ''' (864000000000 ticks each) and Revision as two-second units (20000000 ticks each), both
    ''' counted from DateTime's minimum value. The result is then moved forward 1999 years and back
    ''' one day. Example: Build 1 and Revision 30 give one day plus 60 seconds past the minimum
    ''' before that shift.
    ''' </summary>
    Public Function GetBuildDate() As DateTime
        Dim dResult As DateTime
        Dim ver As Version = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version
        ' The L suffixes force Long arithmetic, so large Build values do not overflow Integer
        ' before the ticks are formed.
        Dim dBuild As DateTime = New DateTime(ver.Build * 864000000000L + ver.Revision * 10000000L * 2L)
        Dim dBase As DateTime = dBuild
        ' AddYears keeps the month and day, so the day offset within year one is carried 1999
        ' years forward unchanged and is not re-counted as days.
        dResult = dBase.AddYears(1999)
        Return DateAdd(DateInterval.Day, -1, dResult)
    End Function

    ''' <summary>
    ''' Returns True as soon as a second row is read from the range query over dDate to dDate plus
    ''' iDays, so at most two rows are consumed. Example: zero or one row gives False, and five rows
    ''' give True right after the second Read. On error HandleError is called and the function
    ''' returns its default False, because no value is assigned.
    ''' </summary>
    Public Function HasMultipleRecordsInRange(ByVal dDate As DateTime, ByVal iDays As Integer) As Boolean
        Dim cmdTPV As New SqlClient.SqlCommand
        Dim rs As SqlClient.SqlDataReader = Nothing
        Dim iCount As Short = 0
        Dim sSQL As String = ""

        Try
            With cmdTPV
                sSQL = Resources2.StringTable.GetString2(229056)
                .CommandText = sSQL
                .Connection = DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(229060), DateFormatting.FormatDate(CStr(dDate), False, True, True))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(229064), DateFormatting.FormatDate(CStr(dDate.AddDays(iDays)), False, True, True))
                rs = .ExecuteReader
            End With

            While rs.Read
                iCount = iCount + 1
                If iCount > 1 Then
                    HasMultipleRecordsInRange = True
                    ' Exit Function inside Try still runs Finally, which closes the reader with
                    ' its remaining rows unread.
                    Exit Function
                End If
            End While
            HasMultipleRecordsInRange = False

        Catch eGen As Exception
            HandleError(_errorPrefix + Resources2.StringTable.GetString2(229068), eGen.Message, sSQL)

        Finally
            If rs IsNot Nothing Then rs.Close()
            cmdTPV = Nothing
        End Try

    End Function

End Module
