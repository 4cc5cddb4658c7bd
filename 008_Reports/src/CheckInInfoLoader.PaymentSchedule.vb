' Reads and writes payment schedule data through the shared connection in AppState, building every
' query text from numbered entries in Resources2.StringTable. FindFirstAvailableDate walks forward
' one day at a time until a query returns a row. CalculateRemainder, BuildQueryText and
' ComputeRoundedAmount each run one scalar query through DatabaseModule.QueryString.
' LoadPaymentMaps refills three integer-keyed dictionaries from a single reader.
' SaveScheduleRecord, SaveArchivedRecord and CopyPaymentFiles first make a preparatory call, then
' reduce their three IDs so that at most one stays positive before running a parameterized
' command. Every method catches its exceptions, reports them through AppState.HandleError with
' _logPrefix, and then returns a fallback value or simply ends.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Math

Partial Public Class CheckInInfoLoader

#Region "Variables"
#End Region

#Region "Declarations"

    ''' <summary>
    ''' Searches from vStartDate for the first day whose one-day window [day, day+1) returns a row,
    ''' and stops once the day passes AppState.LastBackupDate. For example, with a start day D and a
    ''' backup day D+2 where only D+1 matches: D finds nothing and moves to D+1, D+1 matches and D+1
    ''' is returned. If nothing matches, the loop ends at D+3, which is returned. pLastYearNo
    ''' receives the matched row's value. The loop body always runs at least once, even when
    ''' vStartDate is already past the backup date.
    ''' </summary>
    Public Function FindFirstAvailableDate(ByVal vStartDate As Date, ByVal intReportType As Integer, ByVal strLastDate As String, _
                                           ByRef pLastYearNo As Integer, ByVal intFilterID As Integer, ByVal intAdults As Integer, _
                                           Optional ByVal ProjectID As Long = -1) As Date
        Dim flgDateMoved As Boolean
        Dim vEndNo As Date
        Dim strNo As String = ""
        Dim insertCmd As SqlCommand = Nothing
        Dim dr As SqlDataReader = Nothing

        Dim vStartNo As Date
        vStartNo = vStartDate
        ' Reset first so the caller sees -1 whenever no row is read, including after an error.
        pLastYearNo = -1

        Try
            insertCmd = New SqlCommand

            ' The query is built in pieces. The project ID is written into the text only for
            ' report type 2, and the other numbers are fixed literals placed between fragments.
            strNo = Resources2.StringTable.GetString2(92636)

            If intReportType = 2 Then
                strNo = strNo & Resources2.StringTable.GetString2(92640) & ProjectID
            End If

            strNo = strNo & Resources2.StringTable.GetString2(92644)

            strNo = strNo & Resources2.StringTable.GetString2(92648) & 6 & Resources2.StringTable.GetString2(92652) & 2 & _
                    Resources2.StringTable.GetString2(92656) & 3 & Resources2.StringTable.GetString2(92660)

            ' This extra fragment is appended only while AppState.IsCodeChanged is False, so the
            ' query shape depends on that shared flag.
            If Not AppState.IsCodeChanged Then
                strNo = strNo & Resources2.StringTable.GetString2(92664) & 6 & Resources2.StringTable.GetString2(92668) & 4 & _
                        Resources2.StringTable.GetString2(92672) & 5 & Resources2.StringTable.GetString2(92676)
            End If

            strNo = strNo & Resources2.StringTable.GetString2(92680)

            ' The filter fragment must be added under the same intFilterID > 0 test as the filter
            ' parameter below. If the two drift apart, the command names a parameter it is never
            ' given, or it receives one it does not use.
            If intFilterID > 0 Then
                strNo = strNo & Resources2.StringTable.GetString2(92684)
            End If

            strNo = strNo & Resources2.StringTable.GetString2(92688)

            ' Fills the business date text in shared AppState only when it is empty. Later calls
            ' reuse the cached text even if LastBusinessDate changes afterwards.
            If AppState.BusinessDateText = "" Then
                AppState.BusinessDateText = DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)
            End If

            Do
                ' The end of the window is always exactly one day after the current start day.
                vEndNo = DateAdd(DateInterval.Day, 1, vStartNo)

                With insertCmd
                    .CommandText = strNo
                    .CommandType = CommandType.Text
                    .Connection = AppState.DbConnection
                    With .Parameters
                        ' Parameters are cleared on every pass because the same command object is
                        ' reused for each day.
                        .Clear()
                        .AddWithValue(Resources2.StringTable.GetString2(92692), DateFormatting.FormatDate(CStr(vStartNo), False, True, True))
                        .AddWithValue(Resources2.StringTable.GetString2(92696), DateFormatting.FormatDate(CStr(vEndNo), False, True, True))
                        .AddWithValue(Resources2.StringTable.GetString2(92700), AppState.BusinessDateText)
                        .AddWithValue(Resources2.StringTable.GetString2(92704), intAdults)
                        If intFilterID > 0 Then
                            .AddWithValue(Resources2.StringTable.GetString2(92708), intFilterID)
                        End If
                    End With

                    dr = .ExecuteReader

                    ' The While acts as a test for a first row: reading one row ends the whole
                    ' search immediately.
                    While dr.Read
                        pLastYearNo = CInt(dr(Resources2.StringTable.GetString2(92712)))
                        strLastDate = CStr(dr(Resources2.StringTable.GetString2(92716)))

                        ' Leaves the loop without advancing vStartNo and without setting
                        ' flgDateMoved, so the matched day is the one returned. The reader is
                        ' still open at this point.
                        Exit Do
                    End While

                    ' Reached only when the day produced no row. The search moves to the next day,
                    ' and the flag records that the start moved at least once.
                    vStartNo = DateAdd(DateInterval.Day, 1, vStartNo)

                    flgDateMoved = True
                End With

                ' The reader must be closed before the next ExecuteReader runs on the same shared
                ' connection.
                dr.Close()

                insertCmd.Parameters.Clear()
            Loop While vStartNo <= AppState.LastBackupDate

            ' Needed because Exit Do skips the Close inside the loop, which leaves the matching
            ' reader open.
            If Not IsNothing(dr) Then
                If Not dr.IsClosed Then
                    dr.Close()
                End If
                dr = Nothing
            End If

            ' Runs only when the very first day matched on the first pass. A second query, keyed
            ' only on the business date, then decides whether that day stands.
            If Not flgDateMoved Then
                strNo = Resources2.StringTable.GetString2(92720) & 1 & Resources2.StringTable.GetString2(92724) & 4 & _
                        Resources2.StringTable.GetString2(92728) & 5 & Resources2.StringTable.GetString2(92732)

                With insertCmd
                    .CommandText = strNo
                    .CommandType = CommandType.Text
                    .Connection = AppState.DbConnection
                    With .Parameters
                        .Clear()
                        .AddWithValue(Resources2.StringTable.GetString2(92736), AppState.BusinessDateText)
                    End With

                    dr = .ExecuteReader

                    ' When this query returns no rows, the first day is rejected and the day after
                    ' it is returned instead.
                    If Not dr.HasRows Then
                        vStartNo = DateAdd(DateInterval.Day, 1, vStartNo)
                    End If
                End With
            End If

            Return vStartNo

        Catch ex As Exception
            ' The log entry carries the business date and both window bounds reached, so the
            ' failing day can be seen.
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(92740), ex.Message, _
                                 Resources2.StringTable.GetString2(92744) & AppState.BusinessDateText & _
                                 Resources2.StringTable.GetString2(92748) & vStartNo.Date & _
                                 Resources2.StringTable.GetString2(92752) & vEndNo)

            ' On any error the reference date is returned, with its time part removed, rather than
            ' a searched day.
            Return AppState.ReferenceDate.Date
        Finally
            ' Closes the reader left open by the second query, or by an exception raised while
            ' reading.
            If Not IsNothing(dr) Then
                If Not dr.IsClosed Then
                    dr.Close()
                End If
                dr = Nothing
            End If

            If Not IsNothing(insertCmd) Then
                insertCmd.Parameters.Clear()
                insertCmd = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Subtracts the magnitude of a stored amount from dblValue. The type picks the query text,
    ''' with types 1 and 4 sharing one text. The ID is written straight into the text instead of
    ''' being passed as a parameter.
    ''' </summary>
    Public Function CalculateRemainder(ByVal dblValue As Double, ByVal intID As Integer, ByVal intType As Integer) As Double
        Dim dblQueried As Double
        Dim varReturn As Double
        Dim strNo As String = ""
        Try
            If intType = 1 Or intType = 4 Then
                strNo = Resources2.StringTable.GetString2(92756) & intID & Resources2.StringTable.GetString2(92760)
            ElseIf intType = 2 Then
                strNo = Resources2.StringTable.GetString2(92764) & intID & Resources2.StringTable.GetString2(92768)
            ElseIf intType = 3 Then
                strNo = Resources2.StringTable.GetString2(92772) & intID & Resources2.StringTable.GetString2(92776)
            End If

            ' Val reads only the leading numeric part of the query result, and it gives 0 when
            ' there is no number at all.
            dblQueried = Val(DatabaseModule.QueryString(strNo))

            ' Abs makes the sign of the stored value irrelevant. For dblValue 100, a stored value
            ' of 30 or of -30 gives 70 either way.
            varReturn = dblValue - Abs(dblQueried)

            Return varReturn

        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(92780), ex.Message, "")
            ' The error fallback is 0, the same value returned when the stored amount exactly
            ' equals dblValue.
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the three lookup dictionaries from one reader. Each row contributes one entry to
    ''' each dictionary, and each entry is keyed by an integer column.
    ''' </summary>
    Public Sub LoadPaymentMaps(ByVal nowDate As Date, ByVal nextDate As Date)
        Dim strNo As String = ""
        Dim readCmd As SqlCommand = Nothing
        Dim dr As SqlDataReader = Nothing
        Try
            ' New dictionaries are created on every call, so entries from an earlier load never
            ' survive into this one.
            _extraLabels = New Dictionary(Of Integer, String)
            _extraLabels.Clear()

            _aliases = New Dictionary(Of Integer, String)
            _aliases.Clear()

            _labelById = New Dictionary(Of Integer, String)
            _labelById.Clear()

            If DateFormatting.FormatDate(CStr(nowDate), False, True, True) = DateFormatting.FormatDate(CStr(nextDate), False, True, True) Then
                nextDate = DateAdd(DateInterval.Day, 1, nextDate)
            End If

            ' The window depends on where nowDate falls relative to AppState.ReferenceDate. With
            ' reference day R and nowDate R-2, the window runs from R-2 to R+1. With nowDate R+3,
            ' it runs from R to R+1.
            If DateFormatting.FormatDate(CStr(nowDate), False, True, True) <= DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then
                strNo = Resources2.StringTable.GetString2(92784)
            Else
                strNo = Resources2.StringTable.GetString2(92788)
            End If
            readCmd = New SqlCommand

            With readCmd
                .CommandText = strNo
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()

                ' This repeats the comparison used to pick the query text, so the parameters
                ' always match the chosen text.
                If DateFormatting.FormatDate(CStr(nowDate), False, True, True) <= DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(92792), DateFormatting.FormatDate(CStr(nowDate), False, True, True))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(92796), DateFormatting.FormatDate(CStr(AppState.ReferenceDate.AddDays(1)), False, True, True))
                Else
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(92800), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(92804), DateFormatting.FormatDate(CStr(AppState.ReferenceDate.AddDays(1)), False, True, True))
                End If

                dr = .ExecuteReader

                If dr.HasRows Then
                    ' Dictionary.Add throws on a duplicate key. The Catch then reports the error,
                    ' and the dictionaries keep only the rows read before that point.
                    While dr.Read
                        _extraLabels.Add(CInt(dr(Resources2.StringTable.GetString2(92808))), CStr(dr(Resources2.StringTable.GetString2(92812))))
                        _aliases.Add(CInt(dr(Resources2.StringTable.GetString2(92816))), CStr(dr(Resources2.StringTable.GetString2(92820))))
                        _labelById.Add(CInt(dr(Resources2.StringTable.GetString2(92824))), CStr(dr(Resources2.StringTable.GetString2(92828))))
                    End While
                End If
            End With

        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(92832), ex.Message, "")
        Finally
            If dr IsNot Nothing Then
                dr.Close()
            End If

            If readCmd IsNot Nothing Then
                readCmd.Parameters.Clear()
                readCmd = Nothing
            End If
        End Try
    End Sub
#End Region

#Region "General Sub / Functions"

    ''' <summary>
    ''' Loads every row that the keyed query returns into a fresh table and sets a single-column
    ''' primary key, which allows lookups through Rows.Find. strKey is concatenated into the query
    ''' text.
    ''' </summary>
    Public Sub LoadTableWithKey(ByVal strKey As String, ByRef dtResult As DataTable)
        Dim strNo As String = ""
        Dim pkColumns(0) As DataColumn
        Dim selectCmd As SqlCommand = Nothing
        Dim dr As SqlDataReader = Nothing
        Try
            strNo = Resources2.StringTable.GetString2(92836) & strKey & Resources2.StringTable.GetString2(92840)

            ' The caller's table is replaced before the query runs, so a failed query still leaves
            ' the caller with a new, empty table.
            dtResult = New DataTable

            selectCmd = New SqlCommand

            With selectCmd
                .CommandText = strNo
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection

                .Parameters.Clear()

                dr = .ExecuteReader

                ' DataTable.Load consumes the whole reader. The Finally block then only needs to
                ' close it.
                dtResult.Load(dr)

                pkColumns(0) = dtResult.Columns(Resources2.StringTable.GetString2(92844))
                dtResult.PrimaryKey = pkColumns
            End With

        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(92848), ex.Message, "")
        Finally
            If dr IsNot Nothing Then
                dr.Close()
            End If

            If selectCmd IsNot Nothing Then
                selectCmd.Parameters.Clear()
                selectCmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Picks one of four query texts and returns the scalar result as a string, or an empty string
    ''' on error. AdultCount &gt; 0 selects the texts built with _columnCount; otherwise the texts
    ''' built with _currentPeriod are used.
    ''' </summary>
    Public Function BuildQueryText(ByVal intFirstID As Integer, ByVal intSecondID As Integer, ByVal intThirdID As Integer, _
                                   Optional ByVal strOption As String = "") As String
        Dim strNo As String = ""

        Try
            ' With no option, a text is built only when at least one ID is positive. When all
            ' three are zero or negative, strNo stays empty when it is sent to QueryString.
            If strOption = "" Then
                If intFirstID > 0 Or intSecondID > 0 Or intThirdID > 0 Then
                    If AdultCount > 0 Then
                        strNo = Resources2.StringTable.GetString2(92852) & _columnCount & Resources2.StringTable.GetString2(92856)
                    Else
                        strNo = Resources2.StringTable.GetString2(92860) & _currentPeriod & Resources2.StringTable.GetString2(92864)
                    End If
                End If
            ElseIf AdultCount > 0 Then
                strNo = Resources2.StringTable.GetString2(92868) & _columnCount & Resources2.StringTable.GetString2(92872)
            Else
                strNo = Resources2.StringTable.GetString2(92876) & _currentPeriod & Resources2.StringTable.GetString2(92880)
            End If

            Return DatabaseModule.QueryString(strNo)

        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(92884), ex.Message, "")
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Runs a scalar query for the ID and keeps the result in the _countryCode field, so other
    ''' members can read it after this call. The result is also returned.
    ''' </summary>
    Public Function ComputeRoundedAmount(ByVal intID As Integer) As Double
        Try
            Dim strNo As String = Resources2.StringTable.GetString2(92888) & intID & Resources2.StringTable.GetString2(92892)

            ' CInt rounds to the nearest integer and sends halves to the even neighbour: 2.5
            ' becomes 2 and 3.5 becomes 4. Text that is not a number gives 0.
            _countryCode = CInt(Val(DatabaseModule.QueryString(strNo)))

            Return _countryCode

        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(92896), ex.Message, "")
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Calls SendRequest with the code before writing. It then runs a single parameterized command
    ''' that carries the three IDs, the pay ID and the code.
    ''' </summary>
    Public Sub SaveScheduleRecord(ByVal strCode As String, ByVal intPayID As Integer, ByVal intFirstID As Integer, _
                                  ByVal intSecondID As Integer, ByVal intThirdID As Integer)
        Dim strNo As String = ""
        Dim insertCmd As SqlCommand = Nothing
        Try
            SendRequest(strCode)

            strNo = Resources2.StringTable.GetString2(92900)

            insertCmd = New SqlCommand

            With insertCmd
                .CommandText = strNo
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection

                .Parameters.Clear()

                ' Keeps only the first positive ID, checked in the order first, second, third, and
                ' sets the others to -1. For example, (0, 7, 9) becomes (-1, 7, -1), (5, 7, 9)
                ' becomes (5, -1, -1), and no positive ID gives (-1, -1, -1). The IDs are ByVal,
                ' so the caller's variables are untouched.
                If intFirstID > 0 Then
                    intSecondID = -1
                    intThirdID = -1
                ElseIf intSecondID > 0 Then
                    intFirstID = -1
                    intThirdID = -1
                ElseIf intThirdID > 0 Then
                    intFirstID = -1
                    intSecondID = -1
                Else
                    intFirstID = -1
                    intSecondID = -1
                    intThirdID = -1
                End If

                .Parameters.AddWithValue(Resources2.StringTable.GetString2(92904), intFirstID)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(92908), intSecondID)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(92912), intThirdID)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(92916), intPayID)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(92920), strCode)

                .ExecuteNonQuery()
            End With

        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(92924), ex.Message, "")
        Finally
            If insertCmd IsNot Nothing Then
                insertCmd.Parameters.Clear()
                insertCmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same steps as SaveScheduleRecord but calls SendStatusRequest and uses a
    ''' different command text. The ID reduction rule is the same.
    ''' </summary>
    Public Sub SaveArchivedRecord(ByVal strCode As String, ByVal intPayID As Integer, ByVal intFirstID As Integer, _
                                  ByVal intSecondID As Integer, ByVal intThirdID As Integer)
        Dim strNo As String = ""
        Dim insertCmd As SqlCommand = Nothing
        Try
            SendStatusRequest(strCode)

            strNo = Resources2.StringTable.GetString2(92928)

            insertCmd = New SqlCommand

            With insertCmd
                .CommandText = strNo
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection

                .Parameters.Clear()

                If intFirstID > 0 Then
                    intSecondID = -1
                    intThirdID = -1
                ElseIf intSecondID > 0 Then
                    intFirstID = -1
                    intThirdID = -1
                ElseIf intThirdID > 0 Then
                    intFirstID = -1
                    intSecondID = -1
                Else
                    intFirstID = -1
                    intSecondID = -1
                    intThirdID = -1
                End If

                .Parameters.AddWithValue(Resources2.StringTable.GetString2(92932), intFirstID)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(92936), intSecondID)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(92940), intThirdID)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(92944), intPayID)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(92948), strCode)

                .ExecuteNonQuery()
            End With

        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(92952), ex.Message, "")
        Finally
            If insertCmd IsNot Nothing Then
                insertCmd.Parameters.Clear()
                insertCmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Calls UpdatePayments, writes the record with the same one-positive-ID rule as the save
    ''' methods, and then optionally copies the image files linked to the code. Any failure stops
    ''' the rest of the work at that point.
    ''' </summary>
    Public Sub CopyPaymentFiles(ByVal strCode As String, ByVal intPayID As Integer, ByVal intFirstID As Integer, _
                                ByVal intSecondID As Integer, ByVal intThirdID As Integer, _
                                Optional ByVal dicNewPayIDs As Dictionary(Of Integer, Boolean) = Nothing, _
                                Optional ByVal dicOldPayIDlist As Dictionary(Of Integer, String) = Nothing, _
                                Optional ByVal flgCopyFiles As Boolean = False)
        Dim strNo As String = ""
        Dim insertCmd As SqlCommand = Nothing
        Dim dicParams As Dictionary(Of String, String) = Nothing
        Dim dtFiles As DataTable = Nothing
        Dim drRow As DataRow = Nothing
        Dim strSourceFile As String = ""
        Dim strDestFile As String = ""
        Dim strBasePath As String = ""
        Dim strSourceFile2 As String = ""
        Dim strDestFile2 As String = ""
        Dim intRow As Integer
        Try
            UpdatePayments(strCode, intPayID, dicNewPayIDs, dicOldPayIDlist)

            strNo = Resources2.StringTable.GetString2(92956)

            insertCmd = New SqlCommand

            With insertCmd
                .CommandText = strNo
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text

                .Parameters.Clear()

                If intFirstID > 0 Then
                    intSecondID = -1
                    intThirdID = -1
                ElseIf intSecondID > 0 Then
                    intFirstID = -1
                    intThirdID = -1
                ElseIf intThirdID > 0 Then
                    intFirstID = -1
                    intSecondID = -1
                Else
                    intFirstID = -1
                    intSecondID = -1
                    intThirdID = -1
                End If

                .Parameters.AddWithValue(Resources2.StringTable.GetString2(92960), intFirstID)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(92964), intSecondID)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(92968), intThirdID)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(92972), intPayID)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(92976), strCode)

                .ExecuteNonQuery()
            End With

            ' File copying happens only on request. It needs a query keyed on the code to return
            ' at least one row.
            If flgCopyFiles Then
                strNo = Resources2.StringTable.GetString2(92980)

                dicParams = New Dictionary(Of String, String)
                With dicParams
                    .Clear()
                    .Add(Resources2.StringTable.GetString2(92984), strCode)
                End With

                dtFiles = New DataTable
                dtFiles.Rows.Clear()

                DatabaseModule.FillDataTable(dtFiles, strNo, dicParams, "")

                If dtFiles.Rows.Count > 0 Then
                    For intRow = 0 To dtFiles.Rows.Count - 1
                        drRow = dtFiles.Rows(intRow)

                        ' The base folder sits under AppState.PictureFolder. When
                        ' AppSettings.ShowParameters is True, a subfolder for AppState.BranchName
                        ' is added.
                        If Not AppSettings.ShowParameters Then
                            strBasePath = AppState.PictureFolder & Resources2.StringTable.GetString2(92988)
                        Else
                            strBasePath = AppState.PictureFolder & Resources2.StringTable.GetString2(92992) & AppState.BranchName & Resources2.StringTable.GetString2(92996)
                        End If

                        ' Each row names two possible source files. Both are handled
                        ' independently: a missing source simply skips that copy.
                        strSourceFile = CStr(strBasePath & Resources2.StringTable.GetString2(93000) & drRow(Resources2.StringTable.GetString2(93004)) & Resources2.StringTable.GetString2(93008))
                        strSourceFile2 = CStr(strBasePath & Resources2.StringTable.GetString2(93012) & drRow(Resources2.StringTable.GetString2(93016)) & Resources2.StringTable.GetString2(93020))

                        If File.Exists(strSourceFile) Then
                            strDestFile = strBasePath & Resources2.StringTable.GetString2(93024)
                            strDestFile = CStr(strDestFile & strCode & Resources2.StringTable.GetString2(93028) & drRow(Resources2.StringTable.GetString2(93032)) & _
                                               Resources2.StringTable.GetString2(93036) & drRow(Resources2.StringTable.GetString2(93040)) & Resources2.StringTable.GetString2(93044))

                            ' Checking first means an existing destination is never overwritten.
                            ' File.Copy without the overwrite flag would throw in that case and
                            ' abort the remaining rows.
                            If Not File.Exists(strDestFile) Then
                                File.Copy(strSourceFile, strDestFile)
                                ' The shared flag is set only when a file was actually copied.
                                AppState.IsCodeEnabled = True
                            End If
                        End If

                        If File.Exists(strSourceFile2) Then
                            strDestFile2 = strBasePath & Resources2.StringTable.GetString2(93048)
                            strDestFile2 = CStr(strDestFile2 & strCode & Resources2.StringTable.GetString2(93052) & drRow(Resources2.StringTable.GetString2(93056)) & _
                                                Resources2.StringTable.GetString2(93060) & drRow(Resources2.StringTable.GetString2(93064)) & Resources2.StringTable.GetString2(93068))

                            If Not File.Exists(strDestFile2) Then
                                File.Copy(strSourceFile2, strDestFile2)
                                AppState.IsCodeEnabled = True
                            End If
                        End If
                    Next

                    ' This follow-up command runs once, with the same code parameter, after every
                    ' row has been processed. It does not run when the query returned no rows or
                    ' when a copy failed.
                    strNo = Resources2.StringTable.GetString2(93072)
                    DatabaseModule.ExecuteNonQueryWithParameters(strNo, dicParams)
                End If
            End If

        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(93076), ex.Message, "")
        Finally
            If insertCmd IsNot Nothing Then
                insertCmd.Parameters.Clear()
                insertCmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Calls UpdatePayments with pay ID 0 and no lookup dictionaries, then chooses an update text
    ''' by status. Statuses 0 and 1 share one text, 2 has its own, and 3 splits on PaymentType. Any
    ''' other status runs no command.
    ''' </summary>
    Public Sub UpdateStatus(ByVal intPayID As Integer, ByVal intStatus As Integer, ByVal strCode As String)
        Dim strNo As String = ""
        Dim updateCmd As SqlCommand = Nothing
        Try
            UpdatePayments(strCode, 0, Nothing, Nothing)

            If intStatus = 0 Or intStatus = 1 Then
                strNo = Resources2.StringTable.GetString2(93080)
            ElseIf intStatus = 2 Then
                strNo = Resources2.StringTable.GetString2(93084)
            ElseIf intStatus = 3 Then
                If PaymentType = Resources2.StringTable.GetString2(93088) Then
                    strNo = Resources2.StringTable.GetString2(93092)
                Else
                    strNo = Resources2.StringTable.GetString2(93096)
                End If
            End If

            If strNo <> "" Then
                updateCmd = New SqlCommand

                With updateCmd
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = strNo

                    .Parameters.Clear()

                    ' For one PaymentType value, the stored PaymentTypeId is sent in place of
                    ' intPayID, so the pay ID argument is ignored in that case.
                    If PaymentType = Resources2.StringTable.GetString2(93100) Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(93104), PaymentTypeId)
                    Else
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(93108), intPayID)
                    End If
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(93112), strCode)

                    .ExecuteNonQuery()
                End With
            End If

        Catch ex As SqlException
            ' SQL errors are logged together with the command text that failed. Other errors are
            ' logged without it.
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(93116), ex.Message, strNo)
        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(93120), ex.Message, "")
        Finally
            If updateCmd IsNot Nothing Then
                updateCmd.Parameters.Clear()
                updateCmd = Nothing
            End If
        End Try
    End Sub

#End Region

End Class
