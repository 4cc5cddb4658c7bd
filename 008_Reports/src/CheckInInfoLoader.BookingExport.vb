' Runs the database steps for a reservation in CheckInInfoLoader: exporting a record, saving a
' booking, writing an audit entry, and processing a check-in or cancellation. Each public method
' builds a SqlCommand on the shared AppState.DbConnection and runs a stored procedure or a text
' query whose names come from Resources2.StringTable. A nonzero value read back from the
' parameters counts as failure and is reported through AppState.HandleError. When
' AppState.IsCrsLicensed is set, most methods then ask CrsRequestService for inventory over the
' affected dates, after the main database call has completed. The two export methods also remove
' per-record files through DeleteExportFiles, and the public methods log their errors and return
' False rather than throw.
Imports System.Data.SqlClient

Partial Public Class CheckInInfoLoader

#Region "Methods Purpose: Takes a Piece of text and splits it and returns the data in a requested piece"

    ''' <summary>
    ''' Splits on a backslash when the text contains one, otherwise on a forward slash, and returns
    ''' the piece at the zero-based offset. For example, "A\B/C" with offset 1 gives "B/C", because
    ''' the backslash is checked first. Text with neither separator leaves stackSplit as Nothing,
    ''' and an offset past the last piece is out of range; both throw inside the Try and return an
    ''' empty string.
    ''' </summary>
    Private Function SplitField(ByRef strSplit As String, ByRef intReturnOffset As Integer) As String
        Dim stackSplit As Object = Nothing

        Try
            If InStr(strSplit, "\") > 0 Then
                stackSplit = Split(strSplit, "\")
            ElseIf InStr(strSplit, "/") > 0 Then
                stackSplit = Split(strSplit, "/")
            End If

            Return stackSplit(intReturnOffset)
        Catch ex As Exception
            Return ""
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Exports one reservation in four steps: load its CRS period data, run the export procedure,
    ''' request inventory, then delete the record's files from the picture folder. Any nonzero
    ''' procedure result or exception returns False, and the later steps are skipped.
    ''' </summary>
    Public Function ExportRecordToFiles(ByVal inReservationId As Integer) As Boolean
        Dim dateIn As DateTime, dateOut As DateTime
        Dim periodId As Integer
        Dim oCMD As SqlCommand
        Dim strSql As String = ""
        oCMD = Nothing

        Try
            Dim oCrs As CrsRequestService
            Dim dtFiles As DataTable
            Dim strFolder As String
            Dim k As Integer

            ' The period data is loaded only when CRS is licensed, and the inventory request below
            ' checks the same flag. So dateIn, dateOut and periodId keep their default values only
            ' in runs where nothing reads them.
            If AppState.IsCrsLicensed Then
                strSql = Resources2.StringTable.GetString2(87156) & inReservationId & ""
                SalesHelpers.LoadPeriodInfo(strSql, inReservationId, dateIn, dateOut, periodId)
            End If

            oCMD = New SqlCommand
            With oCMD
                .CommandText = Resources2.StringTable.GetString2(87160)
                .Connection = AppState.DbConnection
                .CommandType = CommandType.StoredProcedure
                With .Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(87164), inReservationId)
                    ' The output parameter starts at 0, and the procedure's value is read back
                    ' after ExecuteNonQuery.
                    .AddWithValue(Resources2.StringTable.GetString2(87168), 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                ' Any nonzero value read back is logged with Err.Source and ends the method with
                ' False. This happens before the inventory request and the file cleanup run.
                If .Parameters(Resources2.StringTable.GetString2(87172)).Value <> 0 Then
                    AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(87176) & Err.Source, Resources2.StringTable.GetString2(87180) & .Parameters(Resources2.StringTable.GetString2(87184)).Value, "")
                    Return False
                End If
            End With

            If AppState.IsCrsLicensed Then
                oCrs = New CrsRequestService
                ' The requested span ends one day before dateOut. With dateIn on day 10 and
                ' dateOut on day 13, the request covers days 10 to 12.
                oCrs.RequestInventory(dateIn, DateAdd(DateInterval.Day, -1, dateOut), periodId, "")
                oCrs = Nothing
            End If

            ' File cleanup runs only when AppState.IsCodeEnabled is set. The folder is the picture
            ' folder plus a branch-specific part when AppSettings.ShowParameters is set, and a
            ' fixed suffix otherwise.
            If AppState.IsCodeEnabled Then
                strFolder = ""
                dtFiles = Nothing
                If AppSettings.ShowParameters Then
                    strFolder = AppState.PictureFolder & Resources2.StringTable.GetString2(87188) & AppState.BranchName & Resources2.StringTable.GetString2(87192)
                Else
                    strFolder = AppState.PictureFolder & Resources2.StringTable.GetString2(87196)
                End If
                strSql = Resources2.StringTable.GetString2(87200) & inReservationId & Resources2.StringTable.GetString2(87204)
                dtFiles = New DataTable
                DatabaseModule.FillDataTable(dtFiles, strSql, Nothing, "")
                ' Each row gives one file base name: _fileNumber, a separator, and a column value
                ' read with Val. Val parses leading digits, so "12abc" gives 12 and non-numeric
                ' text gives 0.
                For k = 0 To dtFiles.Rows.Count - 1
                    DeleteExportFiles(_fileNumber & Resources2.StringTable.GetString2(87208) & Val(dtFiles.Rows(k)(Resources2.StringTable.GetString2(87212)).ToString()), strFolder)
                Next
                dtFiles.Dispose()
            End If

            Return True

        Catch ex As SqlException
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(87216), ex.ToString, "")
            Return False
        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(87220), ex.ToString, "")
            Return False
        Finally
            ' The Finally block runs on every exit, including the early Return False after a
            ' nonzero procedure result.
            If oCMD IsNot Nothing Then
                oCMD.Parameters.Clear()
                oCMD = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Updates a reservation with a text command, requests CRS inventory for the supplied dates,
    ''' optionally checks the saved date window, and finally runs a room-level stored procedure.
    ''' dateIn, dateOut and periodId are ByVal, so the values the period check reads replace them
    ''' only inside this call. By then the inventory request has already used the caller's values.
    ''' </summary>
    Public Function SaveBooking(ByVal inReservationId As Integer, ByVal inMode As Integer, ByVal inRoomId As Integer, ByVal dateIn As DateTime, ByVal dateOut As DateTime, ByVal periodId As Integer) As Boolean
        Dim oCMD As SqlCommand
        Dim oReader As SqlDataReader
        Dim strSql As String = ""
        oCMD = Nothing
        oReader = Nothing

        Try
            Dim checkTime As DateTime
            Dim oCrs As CrsRequestService

            oCMD = New SqlCommand
            ' Mode 1 builds a statement that also includes AppState.ClientModuleId. Both forms
            ' concatenate the mode and the reservation id directly into the text.
            If inMode = 1 Then
                strSql = Resources2.StringTable.GetString2(87224) & inMode & Resources2.StringTable.GetString2(87228) & AppState.ClientModuleId & Resources2.StringTable.GetString2(87232) & inReservationId
            Else
                strSql = Resources2.StringTable.GetString2(87236) & inMode & Resources2.StringTable.GetString2(87240) & inReservationId
            End If

            With oCMD
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = strSql
                .Connection = AppState.DbConnection
                If inMode = 1 Then
                    ' With ShowParameters set, a DateTime built from the reference date is sent.
                    ' Otherwise the text from DateFormatting.FormatDateRange for the reference
                    ' date and now is sent.
                    If AppSettings.ShowParameters Then
                        ' The check time joins the reference date with the current clock time,
                        ' formatted by AppState.ShortTimePattern, and then applies the application
                        ' time offset.
                        checkTime = CDate(CStr(AppState.ReferenceDate) & Resources2.StringTable.GetString2(87244) & Format(Now, AppState.ShortTimePattern))
                        checkTime = AppState.ApplyTimeOffset(checkTime)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(87248), checkTime)
                    Else
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(87252), DateFormatting.FormatDateRange(AppState.ReferenceDate, DateTime.Now))
                    End If
                Else
                    ' Any mode other than 1 sends DBNull for this parameter.
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(87256), DBNull.Value)
                End If
                .ExecuteNonQuery()
            End With

            If AppState.IsCrsLicensed Then
                oCrs = New CrsRequestService
                oCrs.RequestInventory(dateIn, DateAdd(DateInterval.Day, -1, dateOut), periodId, "")
                oCrs = Nothing
            End If

            ' The period check reuses the same command object, so its parameters are cleared
            ' before the new query text is set.
            If AppState.IsPeriodCheckEnabled Then
                strSql = Resources2.StringTable.GetString2(87260) & inReservationId & Resources2.StringTable.GetString2(87264)
                With oCMD
                    .Parameters.Clear()
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = strSql
                    oReader = .ExecuteReader()
                End With
                ' Only the first row is read. An empty result skips the window check without any
                ' message.
                If oReader.HasRows Then
                    oReader.Read()
                    periodId = CInt(oReader(Resources2.StringTable.GetString2(87268)))
                    dateIn = CDate(oReader(Resources2.StringTable.GetString2(87272)))
                    dateOut = CDate(oReader(Resources2.StringTable.GetString2(87276)))
                    ' A failed SaveDateWindow only warns the user. The method still goes on to the
                    ' room procedure and can return True.
                    If Not SalesHelpers.SaveDateWindow(periodId, dateIn, dateOut, AppState.ReferenceDate) Then
                        zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(87280), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If
                ' An open SqlDataReader keeps its connection busy, so it is closed before the next
                ' command uses AppState.DbConnection. oCMD is then dropped so that a fresh command
                ' is built below.
                oReader.Close()
                oCMD.Parameters.Clear()
                oCMD = Nothing
            End If

            ' oCMD is Nothing here only when the period check ran. Otherwise the command from the
            ' first update is reused, with its text, type and parameters overwritten.
            If oCMD Is Nothing Then
                oCMD = New SqlCommand
            End If
            With oCMD
                .CommandText = Resources2.StringTable.GetString2(87284)
                .Connection = AppState.DbConnection
                .CommandType = CommandType.StoredProcedure
                With .Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(87288), inRoomId)
                    .AddWithValue(Resources2.StringTable.GetString2(87292), 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                ' A nonzero value read back from the room procedure is logged and returns False,
                ' even though the earlier update has already executed.
                If .Parameters(Resources2.StringTable.GetString2(87296)).Value <> 0 Then
                    AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(87300) & Err.Source, Resources2.StringTable.GetString2(87304) & .Parameters(Resources2.StringTable.GetString2(87308)).Value, "")
                    Return False
                End If
            End With

            Return True

        Catch ex As Exception
            ' SqlException derives from Exception, so this single handler logs every failure and
            ' returns False.
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(87312), ex.ToString, "")
            Return False
        Finally
            ' Closes a reader that is still open because an exception interrupted the period
            ' check.
            If oReader IsNot Nothing AndAlso Not oReader.IsClosed Then
                oReader.Close()
            End If
            If oCMD IsNot Nothing Then
                oCMD.Parameters.Clear()
                oCMD = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Follows the same order as ExportRecordToFiles: period load, procedure, inventory request,
    ''' file cleanup. It calls a different procedure that also receives the reference date, and it
    ''' selects the files with a different query.
    ''' </summary>
    Public Function ExportRecordByDate(ByVal inReservationId As Integer) As Boolean
        Dim dateIn As DateTime, dateOut As DateTime
        Dim periodId As Integer
        Dim oCMD As SqlCommand
        Dim strSql As String = ""
        oCMD = Nothing

        Try
            Dim oCrs As CrsRequestService
            Dim dtFiles As DataTable
            Dim strFolder As String
            Dim k As Integer

            If AppState.IsCrsLicensed Then
                strSql = Resources2.StringTable.GetString2(87316) & inReservationId & ""
                SalesHelpers.LoadPeriodInfo(strSql, inReservationId, dateIn, dateOut, periodId)
            End If

            oCMD = New SqlCommand
            With oCMD
                .CommandText = Resources2.StringTable.GetString2(87320)
                .Connection = AppState.DbConnection
                .CommandType = CommandType.StoredProcedure
                With .Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(87324), inReservationId)
                    ' AppState.ReferenceDate is sent as text from DateFormatting.FormatDate, not
                    ' as a DateTime value.
                    .AddWithValue(Resources2.StringTable.GetString2(87328), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                    .AddWithValue(Resources2.StringTable.GetString2(87332), 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                ' A nonzero value read back stops the method with False before CRS and file work
                ' begin.
                If .Parameters(Resources2.StringTable.GetString2(87336)).Value <> 0 Then
                    AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(87340) & Err.Source, Resources2.StringTable.GetString2(87344) & .Parameters(Resources2.StringTable.GetString2(87348)).Value, "")
                    Return False
                End If
            End With

            If AppState.IsCrsLicensed Then
                oCrs = New CrsRequestService
                ' As in the other methods, the span runs from dateIn to the day before dateOut.
                oCrs.RequestInventory(dateIn, DateAdd(DateInterval.Day, -1, dateOut), periodId, "")
                oCrs = Nothing
            End If

            If AppState.IsCodeEnabled Then
                strFolder = ""
                dtFiles = Nothing
                ' The folder choice matches ExportRecordToFiles: a branch-specific path when
                ' ShowParameters is set, a fixed suffix otherwise.
                If AppSettings.ShowParameters Then
                    strFolder = AppState.PictureFolder & Resources2.StringTable.GetString2(87352) & AppState.BranchName & Resources2.StringTable.GetString2(87356)
                Else
                    strFolder = AppState.PictureFolder & Resources2.StringTable.GetString2(87360)
                End If
                strSql = Resources2.StringTable.GetString2(87364) & inReservationId & ""
                dtFiles = New DataTable
                DatabaseModule.FillDataTable(dtFiles, strSql, Nothing, "")
                For k = 0 To dtFiles.Rows.Count - 1
                    ' The file base names are built as in ExportRecordToFiles, with Val turning
                    ' non-numeric column text into 0.
                    DeleteExportFiles(_fileNumber & Resources2.StringTable.GetString2(87368) & Val(dtFiles.Rows(k)(Resources2.StringTable.GetString2(87372)).ToString()), strFolder)
                Next
                dtFiles.Dispose()
            End If

            Return True

        Catch ex As SqlException
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(87376), ex.ToString, "")
            Return False
        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(87380), ex.ToString, "")
            Return False
        Finally
            ' Clears the parameters on every exit path, including the early return after a nonzero
            ' result.
            If oCMD IsNot Nothing Then
                oCMD.Parameters.Clear()
                oCMD = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deletes two files that share the base name strFileName, each with its own suffix. A
    ''' separator is appended to the folder when missing, so a folder given with or without a
    ''' trailing separator builds the same paths. Dir, called with a third suffix, acts as a guard:
    ''' when it returns a blank name, neither file is touched. Errors are logged with their message
    ''' and not rethrown, so the caller's loop goes on to the next row.
    ''' </summary>
    Private Sub DeleteExportFiles(ByVal strFileName As String, ByVal strFolder As String)
        Dim strFile As String = ""

        Try
            strFolder = IIf(strFolder.EndsWith(Resources2.StringTable.GetString2(87384)), strFolder, strFolder & Resources2.StringTable.GetString2(87388))
            If Trim(Dir(strFolder & strFileName & Resources2.StringTable.GetString2(87392), FileAttribute.Normal)) <> "" Then
                strFile = strFolder & strFileName & Resources2.StringTable.GetString2(87396)
                ' Each delete is guarded by File.Exists, so a missing second file does not raise
                ' an error once the Dir check has passed.
                If IO.File.Exists(strFile) Then
                    IO.File.Delete(strFile)
                End If
                strFile = strFolder & strFileName & Resources2.StringTable.GetString2(87400)
                If IO.File.Exists(strFile) Then
                    IO.File.Delete(strFile)
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(87404), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes one audit row through a stored procedure and returns False on a nonzero result or an
    ''' exception. The CRS period data is loaded before the call, and inventory is requested only
    ''' after the call succeeds.
    ''' </summary>
    Public Function InsertAuditEntry(ByVal inReservationId As Integer, ByVal inFromDate As DateTime, ByVal inToDate As DateTime, ByVal inRoomId As Integer, ByVal inGuestId As Integer, ByVal inRateId As Integer, ByVal inUserId As Integer, ByVal inReasonId As Integer) As Boolean
        Dim dateIn As DateTime, dateOut As DateTime
        Dim periodId As Integer
        Dim oCMD As SqlCommand
        Dim strSql As String = ""
        oCMD = Nothing

        Try
            Dim stamp As DateTime
            Dim oCrs As CrsRequestService

            If AppState.IsCrsLicensed Then
                strSql = Resources2.StringTable.GetString2(87408) & inReservationId & ""
                SalesHelpers.LoadPeriodInfo(strSql, inReservationId, dateIn, dateOut, periodId)
            End If

            oCMD = New SqlCommand
            With oCMD
                .CommandText = Resources2.StringTable.GetString2(87412)
                .Connection = AppState.DbConnection
                .CommandType = CommandType.StoredProcedure
                With .Parameters
                    .Clear()
                    ' AppSettings.ShowParameters is passed as the first procedure value.
                    .AddWithValue(Resources2.StringTable.GetString2(87416), AppSettings.ShowParameters)
                    ' The stamp is today's date plus the current clock time, adjusted by the
                    ' application time offset. It is then sent as text: the formatted date, a
                    ' separator, and the time in AppState.TimeDisplayFormat format.
                    stamp = CDate(Format(Now, AppState.dateFormat) & Resources2.StringTable.GetString2(87420) & Format(Now, AppState.ShortTimePattern))
                    stamp = AppState.ApplyTimeOffset(stamp)
                    .AddWithValue(Resources2.StringTable.GetString2(87424), DateFormatting.FormatDate(CStr(stamp), False, True, True) & Resources2.StringTable.GetString2(87428) & Format(stamp, AppState.TimeDisplayFormat))
                    .AddWithValue(Resources2.StringTable.GetString2(87432), inReservationId)
                    ' Both range dates are sent as text from DateFormatting.FormatDate, so the
                    ' procedure receives only what that formatter keeps.
                    .AddWithValue(Resources2.StringTable.GetString2(87436), DateFormatting.FormatDate(CStr(inFromDate), False, True, True))
                    .AddWithValue(Resources2.StringTable.GetString2(87440), DateFormatting.FormatDate(CStr(inToDate), False, True, True))
                    .AddWithValue(Resources2.StringTable.GetString2(87444), inRoomId)
                    .AddWithValue(Resources2.StringTable.GetString2(87448), inUserId)
                    .AddWithValue(Resources2.StringTable.GetString2(87452), inGuestId)
                    .AddWithValue(Resources2.StringTable.GetString2(87456), inRateId)
                    .AddWithValue(Resources2.StringTable.GetString2(87460), inReasonId)
                    .AddWithValue(Resources2.StringTable.GetString2(87464), 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                ' Any nonzero value read back is logged with Err.Source and returns False,
                ' skipping the inventory request.
                If .Parameters(Resources2.StringTable.GetString2(87468)).Value <> 0 Then
                    AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(87472) & Err.Source, Resources2.StringTable.GetString2(87476) & .Parameters(Resources2.StringTable.GetString2(87480)).Value, "")
                    Return False
                End If
            End With

            If AppState.IsCrsLicensed Then
                oCrs = New CrsRequestService
                ' The inventory span ends one day before dateOut, as in the other methods.
                oCrs.RequestInventory(dateIn, DateAdd(DateInterval.Day, -1, dateOut), periodId, "")
                oCrs = Nothing
            End If

            Return True

        Catch ex As SqlException
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(87484), ex.ToString, "")
            Return False
        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(87488), ex.ToString, "")
            Return False
        Finally
            If oCMD IsNot Nothing Then
                oCMD.Parameters.Clear()
                oCMD = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Runs one of three check-in stored procedures, chosen by inMode, with the last business date,
    ''' reservation, optional room and override flag. A nonzero return code shows a warning or logs
    ''' an error, then returns False. A zero code leads to an inventory request when CRS is licensed
    ''' and a period id was given. Exceptions are logged and leave blnResult at its default False.
    ''' </summary>
    Public Function ProcessCheckIn(ByVal inReservationId As Integer, ByVal inMode As Integer, Optional ByVal inOverride As Boolean = False, Optional ByVal inRoomId As Integer = -1, Optional ByVal dateIn As DateTime = Nothing, Optional ByVal dateOut As DateTime = Nothing, Optional ByVal inPeriodId As Integer = 0) As Boolean
        Dim blnResult As Boolean
        Dim oCMD As SqlCommand = Nothing

        Try
            Dim retCode As Integer
            Dim oCrs As CrsRequestService

            oCMD = New SqlCommand
            With oCMD
                .CommandType = CommandType.StoredProcedure
                .Connection = AppState.DbConnection
                ' A mode other than 5, 1 or 2 leaves CommandText empty. ExecuteNonQuery then
                ' throws and the general catch leaves the result False.
                Select Case inMode
                    Case 5
                        .CommandText = Resources2.StringTable.GetString2(87492)
                    Case 1
                        .CommandText = Resources2.StringTable.GetString2(87496)
                    Case 2
                        .CommandText = Resources2.StringTable.GetString2(87500)
                End Select
                With .Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(87504), AppState.LastBusinessDate)
                    .AddWithValue(Resources2.StringTable.GetString2(87508), inReservationId)
                    ' A room id of zero or less, including the default -1, is sent as DBNull. The
                    ' override flag is sent as 1 or 0.
                    .AddWithValue(Resources2.StringTable.GetString2(87512), IIf(inRoomId <= 0, DBNull.Value, inRoomId))
                    .AddWithValue(Resources2.StringTable.GetString2(87516), IIf(inOverride, 1, 0))
                    .AddWithValue(Resources2.StringTable.GetString2(87520), 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                retCode = CInt(.Parameters(Resources2.StringTable.GetString2(87524)).Value)
                If retCode <> 0 Then
                    ' Code 100 shows one warning, and 300 shows a mode-specific warning with
                    ' AppState.AppName inserted. Code 200 and any other nonzero code are logged
                    ' with the mode as detail. Every nonzero code returns False.
                    Select Case retCode
                        Case 100, 200, 300
                            If retCode = 100 Then
                                zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(87528), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            ElseIf retCode = 300 Then
                                If inMode = 5 Then
                                    zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(87532) & AppState.AppName & Resources2.StringTable.GetString2(87536), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                ElseIf inMode = 1 Then
                                    zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(87540) & AppState.AppName & Resources2.StringTable.GetString2(87544), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                ElseIf inMode = 2 Then
                                    zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(87548) & AppState.AppName & Resources2.StringTable.GetString2(87552), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                End If
                            Else
                                AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(87556), Resources2.StringTable.GetString2(87560) & retCode, CStr(inMode))
                            End If
                        Case Else
                            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(87564), Resources2.StringTable.GetString2(87568) & retCode, CStr(inMode))
                    End Select
                    blnResult = False
                    Return blnResult
                End If

                If AppState.IsCrsLicensed Then
                    oCrs = New CrsRequestService
                    ' Inventory is requested only for a positive inPeriodId. Both dates are cut to
                    ' their day part, and the span ends the day before dateOut.
                    If inPeriodId > 0 Then
                        oCrs.RequestInventory(dateIn.Date, DateAdd(DateInterval.Day, -1, dateOut).Date, inPeriodId, "")
                    End If
                    oCrs = Nothing
                End If
                blnResult = True
            End With

        Catch ex As SqlException
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(87572), ex.ToString, "")
        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(87576), ex.ToString, "")
        Finally
            If oCMD IsNot Nothing Then
                oCMD.Parameters.Clear()
                oCMD = Nothing
            End If
        End Try

        Return blnResult
    End Function

    ''' <summary>
    ''' Runs the cancellation stored procedure and returns True only when the output code is zero.
    ''' Unlike ProcessCheckIn, it shows no message box and makes no CRS request.
    ''' </summary>
    Public Function ProcessCancellation(ByVal inReservationId As Integer, ByVal inMode As Integer, Optional ByVal inOverride As Boolean = False, Optional ByVal inRoomId As Integer = -1) As Boolean
        Dim blnResult As Boolean
        Dim oCMD As SqlCommand = Nothing

        Try
            Dim retCode As Integer

            oCMD = New SqlCommand
            With oCMD
                .CommandText = Resources2.StringTable.GetString2(87580)
                .Connection = AppState.DbConnection
                .CommandType = CommandType.StoredProcedure
                With .Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(87584), AppState.LastBusinessDate)
                    .AddWithValue(Resources2.StringTable.GetString2(87588), inReservationId)
                    ' inRoomId is passed unchanged, so the default -1 reaches the procedure as a
                    ' number rather than DBNull.
                    .AddWithValue(Resources2.StringTable.GetString2(87592), inRoomId)
                    .AddWithValue(Resources2.StringTable.GetString2(87596), IIf(inOverride, 1, 0))
                    .AddWithValue(Resources2.StringTable.GetString2(87600), 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                retCode = CInt(.Parameters(Resources2.StringTable.GetString2(87604)).Value)
                If retCode <> 0 Then
                    ' Codes 100, 200 and 300 are logged with one message and any other code with
                    ' another; both cases return False.
                    Select Case retCode
                        Case 100, 200, 300
                            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(87608), Resources2.StringTable.GetString2(87612) & retCode, Resources2.StringTable.GetString2(87616))
                        Case Else
                            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(87620), Resources2.StringTable.GetString2(87624) & retCode, Resources2.StringTable.GetString2(87628))
                    End Select
                    blnResult = False
                    Return blnResult
                End If
                blnResult = True
            End With

        Catch ex As SqlException
            ' After either handler, blnResult is still False, and the final Return passes that on.
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(87632), ex.ToString, "")
        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(87636), ex.ToString, "")
        Finally
            If oCMD IsNot Nothing Then
                oCMD.Parameters.Clear()
                oCMD = Nothing
            End If
        End Try

        Return blnResult
    End Function
End Class
