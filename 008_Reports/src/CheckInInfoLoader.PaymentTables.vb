' Payment queries, overlap checks, payment table updates and payment file copies for a check-in
' record. Every command runs on the shared AppState.DbConnection, and every SQL fragment,
' parameter name and column name comes from Resources2.StringTable. Failures go to
' AppState.HandleError with _logPrefix instead of being thrown, so callers get an empty string or
' False back. ArchivePaymentFiles calls UpdatePayments before its own statements, and
' UpdateAllPaymentTables runs each of its statements through the private ExecuteUpdate.
Imports System.Data.SqlClient
Imports System.IO
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class CheckInInfoLoader

    ''' <summary>
    ''' Builds one string of payment values for either primaryId or secondaryId over a date range,
    ''' and wraps the result between two table strings. It returns an empty string when logging is
    ''' off, when the record check fails, when both ids are non-positive, or when any error occurs.
    ''' </summary>
    Public Function GetPaymentIdList(ByVal primaryId As Integer, ByVal secondaryId As Integer, ByVal fromDate As DateTime, ByVal toDate As DateTime) As String

        Dim sqlCmd As SqlCommand
        Dim sqlRdr As SqlDataReader = Nothing
        Dim loader As CheckInInfoLoader
        Dim strSQL As String = ""
        Dim strIDs As String = ""

        sqlCmd = New SqlCommand

        Try
            ' This check comes before any database work, so with logging disabled no query runs at
            ' all.
            If Not AppState.IsLogEnabled Then
                Return ""
            End If

            strIDs = ""
            loader = New CheckInInfoLoader
            ' A non-positive id is passed to RecordExists as -1, so for example primaryId 0 and
            ' secondaryId 12 become (-1, 12).
            If Not loader.RecordExists(CInt(IIf(primaryId <= 0, -1, primaryId)), CInt(IIf(secondaryId <= 0, -1, secondaryId))) Then
                Return ""
            End If

            ' primaryId wins whenever it is positive, and secondaryId is used only otherwise. If
            ' both are zero or less, the method falls through and returns the empty strIDs.
            If primaryId > 0 Then
                ' Equals compares the full DateTime, time of day included. Two values on the same
                ' day with different times therefore take the range branch.
                If fromDate.Equals(toDate) Then
                    strSQL = Resources2.StringTable.GetString2(102640) & DateFormatting.FormatDate(CStr(fromDate), False, True, True) & Resources2.StringTable.GetString2(102644) & CStr(primaryId)
                    strIDs = DatabaseModule.QueryString(strSQL)
                    ' Drops the first character only when it equals this table string, and only
                    ' once. The value is then wrapped between the two strings on the next line.
                    If Left(strIDs, 1) = Resources2.StringTable.GetString2(102648) Then
                        strIDs = Right(strIDs, strIDs.Length - 1)
                    End If
                    strIDs = Resources2.StringTable.GetString2(102652) & strIDs & Resources2.StringTable.GetString2(102656)
                Else
                    strSQL = Resources2.StringTable.GetString2(102660) & DateFormatting.FormatDate(CStr(fromDate), False, True, True) & Resources2.StringTable.GetString2(102664) & DateFormatting.FormatDate(CStr(toDate), False, True, True) & Resources2.StringTable.GetString2(102668) & CStr(primaryId)
                    With sqlCmd
                        .Parameters.Clear()
                        .Connection = AppState.DbConnection
                        .CommandType = CommandType.Text
                        .CommandText = strSQL
                        sqlRdr = .ExecuteReader
                    End With
                    ' Each row appends a table string and then the named column. If that appended
                    ' string is one character and equals the one tested below, the strip after the
                    ' loop removes only the copy in front of the first value.
                    While sqlRdr.Read
                        strIDs = strIDs & Resources2.StringTable.GetString2(102672) & sqlRdr(Resources2.StringTable.GetString2(102676))
                    End While
                    If Left(strIDs, 1) = Resources2.StringTable.GetString2(102680) Then
                        strIDs = Right(strIDs, strIDs.Length - 1)
                    End If
                    strIDs = Resources2.StringTable.GetString2(102684) & strIDs & Resources2.StringTable.GetString2(102688)
                End If
            ElseIf secondaryId > 0 Then
                ' Unlike the primaryId same-day branch, this branch does not strip a leading
                ' character before wrapping.
                If fromDate.Equals(toDate) Then
                    strSQL = Resources2.StringTable.GetString2(102692) & DateFormatting.FormatDate(CStr(fromDate), False, True, True) & Resources2.StringTable.GetString2(102696) & CStr(secondaryId)
                    strIDs = DatabaseModule.QueryString(strSQL)
                    strIDs = Resources2.StringTable.GetString2(102700) & strIDs & Resources2.StringTable.GetString2(102704)
                Else
                    strSQL = Resources2.StringTable.GetString2(102708) & DateFormatting.FormatDate(CStr(fromDate), False, True, True) & Resources2.StringTable.GetString2(102712) & DateFormatting.FormatDate(CStr(toDate), False, True, True) & Resources2.StringTable.GetString2(102716) & CStr(secondaryId)
                    With sqlCmd
                        .Parameters.Clear()
                        .Connection = AppState.DbConnection
                        .CommandType = CommandType.Text
                        .CommandText = strSQL
                        sqlRdr = .ExecuteReader
                    End With
                    While sqlRdr.Read
                        strIDs = strIDs & Resources2.StringTable.GetString2(102720) & sqlRdr(Resources2.StringTable.GetString2(102724))
                    End While
                    If Left(strIDs, 1) = Resources2.StringTable.GetString2(102728) Then
                        strIDs = Right(strIDs, strIDs.Length - 1)
                    End If
                    strIDs = Resources2.StringTable.GetString2(102732) & strIDs & Resources2.StringTable.GetString2(102736)
                End If
            End If

            Return strIDs

        Catch sqlExc As SqlException
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(102740), sqlExc.Message, "")
            Return ""
        Catch exc As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(102744), exc.Message, "")
            Return ""
        Finally
            ' A reader is opened only in the two range branches; in the other paths it is still
            ' Nothing here.
            If sqlRdr IsNot Nothing AndAlso Not sqlRdr.IsClosed Then
                sqlRdr.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Runs two queries for rows that clash with the date range and gathers every hit into one
    ''' warning message. It returns True only when both queries return no rows. It returns False
    ''' after showing the warning, and also after an error, because boolResult starts as False.
    ''' </summary>
    Public Function ValidateNoOverlap(ByVal primaryId As Integer, ByVal secondaryId As Integer, ByVal fromDate As DateTime, ByVal toDate As DateTime) As Boolean

        Dim boolResult As Boolean
        Dim sqlCmd As SqlCommand
        Dim sqlRdr As SqlDataReader
        Dim strEntry, strMessage As String
        Dim strSQL As String = ""

        strMessage = ""
        sqlCmd = Nothing
        sqlRdr = Nothing
        strEntry = ""

        Try
            strSQL = Resources2.StringTable.GetString2(102748)
            If AppState.IsPrinterReady AndAlso AdultCount > 0 Then
                strSQL &= Resources2.StringTable.GetString2(102752)
            End If
            strSQL &= Resources2.StringTable.GetString2(102756)

            sqlCmd = New SqlCommand
            With sqlCmd
                .CommandText = strSQL
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(102760), primaryId)
                If AppState.IsPrinterReady AndAlso AdultCount > 0 Then
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(102764), secondaryId)
                End If
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(102768), DateFormatting.FormatDate(CStr(fromDate), False, True, True))
                ' The upper bound passed is the day before toDate. For example, fromDate 1 March
                ' and toDate 5 March send 1 March and 4 March.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(102772), DateFormatting.FormatDate(CStr(toDate.AddDays(-1)), False, True, True))
                sqlRdr = .ExecuteReader
            End With

            ' Each row adds an entry built from two columns and two dates, and .Date drops their
            ' time part. The first hit starts the message, and later hits are joined after a
            ' separator table string.
            While sqlRdr.Read
                strEntry = sqlRdr(Resources2.StringTable.GetString2(102776)) & Resources2.StringTable.GetString2(102780) & sqlRdr(Resources2.StringTable.GetString2(102784))
                If strMessage = "" Then
                    strMessage = AppState.MessageTokenOne & Resources2.StringTable.GetString2(102788) & strEntry & Resources2.StringTable.GetString2(102792) & CDate(sqlRdr(Resources2.StringTable.GetString2(102796))).Date & Resources2.StringTable.GetString2(102800) & CDate(sqlRdr(Resources2.StringTable.GetString2(102804))).Date
                Else
                    strMessage = strMessage & Resources2.StringTable.GetString2(102808) & AppState.MessageTokenOne & Resources2.StringTable.GetString2(102812) & strEntry & Resources2.StringTable.GetString2(102816) & CDate(sqlRdr(Resources2.StringTable.GetString2(102820))).Date & Resources2.StringTable.GetString2(102824) & CDate(sqlRdr(Resources2.StringTable.GetString2(102828))).Date
                End If
            End While
            ' The reader must be closed before the second ExecuteReader. Without multiple active
            ' result sets, a SqlConnection allows only one open reader.
            sqlRdr.Close()

            strSQL = Resources2.StringTable.GetString2(102832)
            If HoverIndex > 0 Then
                strSQL &= Resources2.StringTable.GetString2(102836)
            End If
            If AppState.IsPrinterReady AndAlso AdultCount > 0 Then
                strSQL &= Resources2.StringTable.GetString2(102840)
            End If
            strSQL &= Resources2.StringTable.GetString2(102844)

            sqlCmd = New SqlCommand
            With sqlCmd
                .CommandText = strSQL
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(102848), primaryId)
                If HoverIndex > 0 Then
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(102852), HoverIndex)
                End If
                If AppState.IsPrinterReady AndAlso AdultCount > 0 Then
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(102856), secondaryId)
                End If
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(102860), DateFormatting.FormatDate(CStr(fromDate), False, True, True))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(102864), DateFormatting.FormatDate(CStr(toDate.AddDays(-1)), False, True, True))
                sqlRdr = .ExecuteReader
            End With

            ' Hits from the second query are appended to the same message, so a single warning
            ' lists the results of both queries.
            While sqlRdr.Read
                strEntry = sqlRdr(Resources2.StringTable.GetString2(102868)) & Resources2.StringTable.GetString2(102872) & sqlRdr(Resources2.StringTable.GetString2(102876))
                If strMessage = "" Then
                    strMessage = AppState.MessageTokenOne & Resources2.StringTable.GetString2(102880) & strEntry & Resources2.StringTable.GetString2(102884) & CDate(sqlRdr(Resources2.StringTable.GetString2(102888))).Date & Resources2.StringTable.GetString2(102892) & CDate(sqlRdr(Resources2.StringTable.GetString2(102896))).Date
                Else
                    strMessage = strMessage & Resources2.StringTable.GetString2(102900) & AppState.MessageTokenOne & Resources2.StringTable.GetString2(102904) & strEntry & Resources2.StringTable.GetString2(102908) & CDate(sqlRdr(Resources2.StringTable.GetString2(102912))).Date & Resources2.StringTable.GetString2(102916) & CDate(sqlRdr(Resources2.StringTable.GetString2(102920))).Date
                End If
            End While

            ' An empty message means neither query found a row, so no dialog is shown.
            If strMessage = "" Then
                Return True
            End If

            zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(102924), AppState.AppTitle, MessageBoxIcon.Warning, "", strMessage)
            boolResult = False

        Catch exc As Exception
            ' On an error boolResult is still False, so the method returns False after logging,
            ' and Finally closes any open reader.
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(102928), exc.Message, "")
        Finally
            If sqlRdr IsNot Nothing AndAlso Not sqlRdr.IsClosed Then
                sqlRdr.Close()
            End If
        End Try

        Return boolResult

    End Function

    ''' <summary>
    ''' Updates payments, runs one statement for the first positive id, then copies each listed
    ''' payment file from the id folder into a folder keyed by paymentKey. It runs a closing
    ''' statement only when the lookup returns rows.
    ''' </summary>
    Public Sub ArchivePaymentFiles(ByVal paymentKey As String, ByVal folderId As Integer, ByVal firstId As Integer, ByVal secondId As Integer, ByVal thirdId As Integer, Optional ByVal dicNewPayIDs As Dictionary(Of Integer, Boolean) = Nothing, Optional ByVal dicOldPayIDlist As Dictionary(Of Integer, String) = Nothing)

        Dim sqlCmd As SqlCommand
        Dim dicParams As Dictionary(Of String, String)
        Dim dtRow As DataRow
        Dim dtTable As DataTable
        Dim strTargetFile, strSourceFile As String
        Dim strSQL As String = ""

        sqlCmd = Nothing
        dicParams = Nothing
        dtTable = Nothing
        dtRow = Nothing
        strSourceFile = ""
        strTargetFile = ""

        Try
            ' UpdatePayments gets the optional dictionaries as passed, possibly Nothing. If it
            ' throws, nothing else in this method runs.
            UpdatePayments(paymentKey, folderId, dicNewPayIDs, dicOldPayIDlist)

            ' The precedence is firstId, then secondId, then thirdId. The same chain is repeated
            ' when binding parameters and when choosing the source subfolder, so all three must
            ' stay aligned. If no id is positive, no statement runs here.
            If firstId > 0 Then
                strSQL = Resources2.StringTable.GetString2(102932)
            ElseIf secondId > 0 Then
                strSQL = Resources2.StringTable.GetString2(102936)
            ElseIf thirdId > 0 Then
                strSQL = Resources2.StringTable.GetString2(102940)
            End If

            If strSQL <> "" Then
                sqlCmd = New SqlCommand
                With sqlCmd
                    .CommandText = strSQL
                    .CommandType = CommandType.Text
                    .Connection = AppState.DbConnection
                    .Parameters.Clear()
                    If firstId > 0 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(102944), firstId)
                    ElseIf secondId > 0 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(102948), secondId)
                    ElseIf thirdId > 0 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(102952), thirdId)
                    End If
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(102956), paymentKey)
                    .ExecuteNonQuery()
                End With
            End If

            strSQL = Resources2.StringTable.GetString2(102960)
            dicParams = New Dictionary(Of String, String)
            With dicParams
                .Clear()
                .Add(Resources2.StringTable.GetString2(102964), paymentKey)
            End With

            dtTable = New DataTable
            dtTable.Rows.Clear()
            DatabaseModule.FillDataTable(dtTable, strSQL, dicParams, "")

            Dim strFolder As String = ""
            ' When ShowParameters is on, the branch name becomes part of both the source and the
            ' target folder paths.
            If AppSettings.ShowParameters Then
                strFolder = AppState.PictureFolder & Resources2.StringTable.GetString2(102968) & AppState.BranchName & Resources2.StringTable.GetString2(102972)
            Else
                strFolder = AppState.PictureFolder & Resources2.StringTable.GetString2(102976)
            End If

            ' No rows means no copy and no closing statement.
            If dtTable.Rows.Count > 0 Then
                For intRow As Integer = 0 To dtTable.Rows.Count - 1
                    dtRow = dtTable.Rows(intRow)
                    strSourceFile = ""
                    If firstId > 0 Then
                        strSourceFile = strFolder & Resources2.StringTable.GetString2(102980)
                    ElseIf secondId > 0 Then
                        strSourceFile = strFolder & Resources2.StringTable.GetString2(102984)
                    ElseIf thirdId > 0 Then
                        strSourceFile = strFolder & Resources2.StringTable.GetString2(102988)
                    End If
                    strSourceFile = strSourceFile & CStr(folderId) & Resources2.StringTable.GetString2(102992) & dtRow(Resources2.StringTable.GetString2(102996)) & Resources2.StringTable.GetString2(103000)

                    ' A file is copied only when the source exists and the target does not.
                    ' File.Copy without overwrite throws on an existing target, which would end
                    ' the loop. IsCodeEnabled is set to True after any copy and is never reset
                    ' here.
                    If File.Exists(strSourceFile) Then
                        strTargetFile = strFolder & Resources2.StringTable.GetString2(103004)
                        strTargetFile = strTargetFile & paymentKey & Resources2.StringTable.GetString2(103008) & dtRow(Resources2.StringTable.GetString2(103012)) & Resources2.StringTable.GetString2(103016) & dtRow(Resources2.StringTable.GetString2(103020)) & Resources2.StringTable.GetString2(103024)
                        If Not File.Exists(strTargetFile) Then
                            File.Copy(strSourceFile, strTargetFile)
                            AppState.IsCodeEnabled = True
                        End If
                    End If
                Next intRow

                ' Runs only after the whole loop finishes. An IO error during a copy jumps to
                ' Catch and skips this statement.
                strSQL = Resources2.StringTable.GetString2(103028)
                DatabaseModule.ExecuteNonQueryWithParameters(strSQL, dicParams)
            End If

        Catch exc As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(103032), exc.Message, "")
        Finally
            If sqlCmd IsNot Nothing Then
                sqlCmd.Parameters.Clear()
                sqlCmd = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Fills the grid with the payment rows for paymentKey, hides the first column and lets the
    ''' second column take the remaining width.
    ''' </summary>
    Public Sub LoadPaymentGrid(ByVal paymentKey As String, ByRef dgvPayments As KryptonDataGridView)

        Dim strSQL As String = ""

        Try
            ' Doubling single quotes keeps a quote inside paymentKey from ending the SQL string
            ' literal.
            strSQL = Resources2.StringTable.GetString2(103036) & Replace(paymentKey, "'", "''") & Resources2.StringTable.GetString2(103040)
            DatabaseModule.BindGridFromQuery(strSQL, dgvPayments, False)
            With dgvPayments
                ' The grid needs at least two columns. With fewer, the index fails and the general
                ' handler logs it.
                .Columns(0).Visible = False
                .Columns(1).Width = SalesHelpers.CalculateGridRemainingWidth(dgvPayments, 1, 2)
            End With
        Catch sqlExc As SqlException
            ' For SQL errors the log also receives the full query text.
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(103044), sqlExc.Message, strSQL)
        Catch exc As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(103048), exc.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Returns whether the query finds rows for paymentKey along with a fixed second parameter from
    ''' the table. An error also returns False, the same as no rows.
    ''' </summary>
    Public Function RunStoredProcedure(ByVal paymentKey As String) As Boolean

        Dim dicParams As Dictionary(Of String, String)
        Dim boolResult As Boolean
        Dim strSQL As String = ""

        dicParams = Nothing

        Try
            strSQL = Resources2.StringTable.GetString2(103052)
            dicParams = New Dictionary(Of String, String)
            With dicParams
                .Add(Resources2.StringTable.GetString2(103056), paymentKey)
                .Add(Resources2.StringTable.GetString2(103060), Resources2.StringTable.GetString2(103064))
            End With
            boolResult = DatabaseModule.QueryHasRowsWithParameters(strSQL, dicParams)
        Catch exc As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(103068), exc.Message, "")
            boolResult = False
        Finally
            If dicParams IsNot Nothing Then
                dicParams = Nothing
            End If
        End Try

        Return boolResult

    End Function

    ''' <summary>
    ''' Runs three update statements with the same formatted date and key, and returns True only if
    ''' all three succeed.
    ''' </summary>
    Public Function UpdateAllPaymentTables(ByVal paymentDate As DateTime, ByVal paymentKey As String) As Boolean

        Dim boolResult As Boolean
        Dim strSQL As String = ""

        Try
            strSQL = Resources2.StringTable.GetString2(103072)
            ' ExecuteUpdate logs its own errors, and any failed statement makes the result
            ' False. The later statements still run after one of them fails.
            boolResult = ExecuteUpdate(strSQL, DateFormatting.FormatDate(CStr(paymentDate), False, True, True), paymentKey)
            strSQL = Resources2.StringTable.GetString2(103076)
            ' And evaluates both sides, so the update runs even when boolResult is already False.
            boolResult = ExecuteUpdate(strSQL, DateFormatting.FormatDate(CStr(paymentDate), False, True, True), paymentKey) And boolResult
            strSQL = Resources2.StringTable.GetString2(103080)
            boolResult = ExecuteUpdate(strSQL, DateFormatting.FormatDate(CStr(paymentDate), False, True, True), paymentKey) And boolResult
        Catch sqlExc As SqlException
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(103084), sqlExc.Message, strSQL)
            boolResult = False
        Catch exc As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(103088), exc.Message, "")
            boolResult = False
        End Try

        Return boolResult

    End Function

    ''' <summary>
    ''' Binds paymentKey and the preformatted date, then executes strSQL. It returns True once
    ''' ExecuteNonQuery completes, even if no row was affected.
    ''' </summary>
    Private Function ExecuteUpdate(ByVal strSQL As String, ByVal strDate As String, ByVal paymentKey As String) As Boolean

        Dim sqlCmd As SqlCommand = Nothing

        Try
            sqlCmd = New SqlCommand
            With sqlCmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(103092), paymentKey)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(103096), strDate)
                .ExecuteNonQuery()
            End With
            Return True
        Catch sqlExc As SqlException
            ' For SQL errors the log gets the statement text; for other errors it does not.
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(103100), sqlExc.Message, strSQL)
            Return False
        Catch exc As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(103104), exc.Message, "")
            Return False
        Finally
            If sqlCmd IsNot Nothing Then
                sqlCmd.Parameters.Clear()
                sqlCmd = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' Returns False when any row for paymentKey has both entryNumber and entryCode equal to the
    ''' query values, after showing a warning. It also returns False on an error, and True
    ''' otherwise.
    ''' </summary>
    Public Function CheckDuplicateEntry(ByVal paymentKey As String, ByVal entryNumber As Integer, ByVal entryCode As String, Optional ByVal filterId As Integer = 0) As Boolean

        Dim sqlCmd As SqlCommand
        Dim sqlRdr As SqlDataReader
        Dim strSQL As String = ""

        sqlCmd = Nothing
        sqlRdr = Nothing

        Try
            ' filterId only chooses between two statements. paymentKey is the only value bound as
            ' a parameter.
            If filterId > 0 Then
                strSQL = Resources2.StringTable.GetString2(103108)
            Else
                strSQL = Resources2.StringTable.GetString2(103112)
            End If

            sqlCmd = New SqlCommand
            With sqlCmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(103116), paymentKey)
                sqlRdr = .ExecuteReader
                If sqlRdr.HasRows Then
                    While sqlRdr.Read
                        ' The first matching row shows the warning and returns immediately, and
                        ' Finally still closes the reader. Both fields must match, so the same
                        ' number with a different code passes.
                        If entryNumber = sqlRdr(Resources2.StringTable.GetString2(103120)) AndAlso entryCode = sqlRdr(Resources2.StringTable.GetString2(103124)) Then
                            zaldetiaMsgBox.Show(Localizer.GetText(359, Resources2.StringTable.GetString2(103128)), AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
                            Return False
                        End If
                    End While
                End If
            End With

            ' Reached when the query returns no rows or no row matches.
            Return True

        Catch exc As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(103132), exc.Message, "")
            Return False
        Finally
            If sqlRdr IsNot Nothing Then
                If Not sqlRdr.IsClosed Then
                    sqlRdr.Close()
                End If
                sqlRdr = Nothing
            End If
            If sqlCmd IsNot Nothing Then
                sqlCmd.Parameters.Clear()
                sqlCmd = Nothing
            End If
        End Try

    End Function

End Class
