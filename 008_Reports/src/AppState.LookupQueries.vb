' Runs database queries over the shared DbConnection and keeps their results in module-wide fields
' and dictionaries that the rest of the program reads. The Load methods rebuild those caches and
' the matching Get methods read them back, so a load has to run before its getter, or the getter
' falls into its catch and returns an empty value. Other members check a date window, fetch a date
' from the server, evaluate restriction flags, run update checks, close the connection and start a
' backup. Query text comes from string table entries, joined with ids or dates or bound as
' parameters. Most failures go to HandleError and return a default rather than throwing.
Imports ZALDETIA.Libraries

Partial Module AppState

    ''' <summary>
    ''' Only read by RunDatabaseBackup, which hands it to the backup object's DatabaseName_QUATAZA
    ''' property.
    ''' </summary>
    Public DatabaseNameQuataza As String
    ''' <summary>
    ''' When True, LoadChartPrivileges starts both privilege flags at 1 before it reads any rows.
    ''' </summary>
    Public IsAdministrator As Boolean

    ''' <summary>
    ''' Gates the third count query in IsRestricted; while False, that query is never run.
    ''' </summary>
    Public IsPartnerActive As Boolean

    ''' <summary>
    ''' Node id to parent id, rebuilt by LoadNodeTables with the keys -1 and 0 seeded to 0 before
    ''' any rows are added.
    ''' </summary>
    Public NodeParentMap As Dictionary(Of Integer, Integer)
    ''' <summary>
    ''' Node id to display name, filled by LoadNodeTables and read through GetNodeName.
    ''' </summary>
    Public NodeNameMap As Dictionary(Of Integer, String)

    ''' <summary>
    ''' Checks a window that runs from checkDate to checkDate plus days, for example 1 March with
    ''' days = 7 gives 1 to 8 March. If HasRecordInDateRange finds nothing for that window, the date
    ''' is converted through GetServerDate and the check is tried once more. Within a matching
    ''' window, a count query built from recordId and both formatted dates decides the result, and
    ''' the result is True only when the count is above zero. Any exception gives False.
    ''' </summary>
    Public Function IsDateValid(checkDate As Date, days As Integer, recordId As Integer) As Boolean
        Dim sql = ""
        Try
            If HasRecordInDateRange(checkDate, -1, -1, -1, days) Then
                Dim queryName = Resources2.StringTable.GetString2(229072)
                If DatabaseModule.QueryInt(queryName, Resources2.StringTable.GetString2(229076) & recordId & Resources2.StringTable.GetString2(229080) & FormatDate(checkDate, False, True, True) & Resources2.StringTable.GetString2(229084) & FormatDate(checkDate.AddDays(days), False, True, True) & Resources2.StringTable.GetString2(229088)) > 0 Then
                    Return True
                End If
            Else
                ' checkDate is passed ByVal, so this reassignment only changes the local copy; the
                ' caller's date stays as it was.
                checkDate = GetServerDate(checkDate)
                If HasRecordInDateRange(checkDate, -1, -1, -1, days) Then
                    Dim queryName = Resources2.StringTable.GetString2(229092)
                    If DatabaseModule.QueryInt(queryName, Resources2.StringTable.GetString2(229096) & recordId & Resources2.StringTable.GetString2(229100) & FormatDate(checkDate, False, True, True) & Resources2.StringTable.GetString2(229104) & FormatDate(checkDate.AddDays(days), False, True, True) & Resources2.StringTable.GetString2(229108)) > 0 Then
                        Return True
                    End If
                End If
            End If
            ' Reached when neither window had records, or when the count query returned zero.
            Return False
        Catch ex As Exception
            HandleError(_errorPrefix & Resources2.StringTable.GetString2(229112), ex.Message, "")
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Runs a scalar query with the formatted local date as its only bound parameter and converts
    ''' the scalar with CDate. A DBNull or non-date result makes CDate throw, which lands in the
    ''' general catch. After any caught error the function ends without a Return, so the caller
    ''' receives the default Date value.
    ''' </summary>
    Public Function GetServerDate(localDate As Date) As Date
        Dim sql = ""
        Dim cmd As New SqlClient.SqlCommand
        Try
            sql = Resources2.StringTable.GetString2(229116)
            With cmd
                .Connection = DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(229120), FormatDate(localDate, False, True, True))
                ' The Return sits inside the Try, so the Finally block still runs after it.
                Return CDate(.ExecuteScalar)
            End With
        Catch ex As SqlClient.SqlException
            ' SQL errors are logged together with the query text; other errors are logged without
            ' it.
            HandleError(_errorPrefix & Resources2.StringTable.GetString2(229124), ex.Message, sql)
        Catch ex As Exception
            HandleError(_errorPrefix & Resources2.StringTable.GetString2(229128), ex.Message, "")
        Finally
            cmd.Parameters.Clear()
            cmd = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds the query from three string table fragments and binds key as a parameter. Each row is
    ''' added to a new dictionary keyed by its first column. An empty result gives an empty
    ''' dictionary. Any exception, including a duplicate id that makes Dictionary.Add throw, gives
    ''' Nothing, and the rows read before the failure are discarded.
    ''' </summary>
    Public Function LoadDescriptionsByKey(key As String) As Dictionary(Of Integer, String)
        Dim sql = ""
        Dim items As Dictionary(Of Integer, String)
        Dim cmd As SqlClient.SqlCommand = Nothing
        Dim reader As SqlClient.SqlDataReader = Nothing
        Dim rwLists As Dictionary(Of Integer, String)
        Try
            items = New Dictionary(Of Integer, String)
            items.Clear()

            cmd = New SqlClient.SqlCommand
            sql = Resources2.StringTable.GetString2(229132)
            sql &= Resources2.StringTable.GetString2(229136)
            sql &= Resources2.StringTable.GetString2(229140)
            With cmd
                .Connection = DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(229144), key)
                reader = .ExecuteReader
                If reader.HasRows Then
                    While reader.Read
                        ' Column values arrive as Object and are converted implicitly, so a DBNull
                        ' in either column throws and ends the load through the catch.
                        items.Add(reader(Resources2.StringTable.GetString2(229148)), reader(Resources2.StringTable.GetString2(229152)))
                    End While
                End If
            End With
            ' Assigned only once the loop has finished, so a partly read result is never returned.
            rwLists = items
        Catch ex As Exception
            HandleError(_errorPrefix & Resources2.StringTable.GetString2(229156), ex.Message, "")
            rwLists = Nothing
        Finally
            ' The reader has to be closed before the shared connection can run another command,
            ' unless that connection allows multiple active result sets.
            If Not IsNothing(reader) Then
                If Not reader.IsClosed Then reader.Close()
                reader = Nothing
            End If
            If Not IsNothing(cmd) Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
        Return rwLists
    End Function

    ''' <summary>
    ''' Tests four flag-gated count queries in a fixed order. AndAlso means each query runs only
    ''' when its flag is set, and the first count above zero returns True at once. When all four
    ''' flags are False, the database is never touched and the result is False. An exception returns
    ''' True, so a failing query is treated as restricted.
    ''' </summary>
    Public Function IsRestricted() As Boolean
        Try
            If IsCodeVisible AndAlso DatabaseModule.QueryInt(Resources2.StringTable.GetString2(229160), Resources2.StringTable.GetString2(229164)) > 0 Then Return True
            If IsCodeValid AndAlso DatabaseModule.QueryInt(Resources2.StringTable.GetString2(229168), Resources2.StringTable.GetString2(229172)) > 0 Then Return True
            If IsPartnerActive AndAlso DatabaseModule.QueryInt(Resources2.StringTable.GetString2(229176), Resources2.StringTable.GetString2(229180)) > 0 Then Return True
            If IsContactActive AndAlso DatabaseModule.QueryInt(Resources2.StringTable.GetString2(229184), Resources2.StringTable.GetString2(229188)) > 0 Then Return True
            Return False

        Catch ex As Exception
            HandleError(_errorPrefix & Resources2.StringTable.GetString2(229192), ex.Message, "")
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Returns at once unless CurrentMode equals a string table value and ShowParameters is off.
    ''' For automatic checks it first reads a stored setting and stops when that setting is zero.
    ''' Version strings become numbers by removing a separator text and applying CLng. For example,
    ''' stripped values of 1205 for the back end and 1203 for the front end give lBE &gt; lFE, so a
    ''' manual check on LicenseMode 256 goes on to the download step.
    ''' </summary>
    Public Sub CheckForUpdates(Optional manualCheck As Boolean = True)
        If CurrentMode <> Resources2.StringTable.GetString2(229196) OrElse AppSettings.ShowParameters Then Return
        Dim su As ZALDETIA.Libraries.SoftwareUpdate
        Dim store As KeyValueStore
        If Not manualCheck Then
            store = New KeyValueStore
            ' Val gives 0 for empty or non-numeric text, so a missing setting also turns off
            ' automatic checks.
            If Val(store.GetValue(Resources2.StringTable.GetString2(229200))) = 0 Then
                store = Nothing
                Return
            End If
            store = Nothing
        End If
        Dim a = ""
        ' CLng throws when the stripped text is not numeric, and this Sub has no Try, so the
        ' exception reaches the caller.
        Dim lFE As Long = CLng(FrontEndVersion.Replace(Resources2.StringTable.GetString2(229204), ""))
        Dim lBE As Long = CLng(BackEndVersion.Replace(Resources2.StringTable.GetString2(229208), ""))
        Dim msg As String
        If manualCheck Then
            ' The message is shown, but control still falls through to the manual download call
            ' below.
            If LicenseMode = 128 Then 'Auto Version
                a = Resources2.StringTable.GetString2(229212)
                zaldetiaMsgBox.Show(a.Replace(Resources2.StringTable.GetString2(229216), AppTitle), AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ElseIf LicenseMode = 256 Then 'Manual version
                ' Equal version numbers also count as up to date and end the check here.
                If lBE <= lFE Then
                    a = Resources2.StringTable.GetString2(229220)
                    zaldetiaMsgBox.Show(a.Replace(Resources2.StringTable.GetString2(229224), AppTitle), AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                If lBE > lFE Then
                    'do nothing
                End If
            End If

        End If
        msg = Resources2.StringTable.GetString2(229228)

        su = New ZALDETIA.Libraries.SoftwareUpdate
        With su
            .ModuleName = Resources2.StringTable.GetString2(229232)
            .ApplicationTitle = AppTitle
            .FrontEndVersion = FrontEndVersion
            .BackEndVersion = BackEndVersion
            .AMCExpire = AppSettings.LicenseEmail
            ' The automatic path only offers an update when LicenseMode is 64 or 128 and
            ' ClientModuleId is 1. An empty file name means nothing is offered, the file size is
            ' appended only when one is reported, and the download starts only on a Yes answer.
            If Not manualCheck Then
                If ((LicenseMode = 64 Or LicenseMode = 128) And ClientModuleId = 1) Then
                    Dim strFileName As String = su.IsUpdateAvailable(msg, False)
                    If strFileName.Trim <> "" Then
                        Dim FileSize As String = su.UpdateFileSize(strFileName.Trim)
                        a = Resources2.StringTable.GetString2(229236)
                        If FileSize.Trim <> "" Then
                            a &= Resources2.StringTable.GetString2(229240)
                            a &= Resources2.StringTable.GetString2(229244) & FileSize
                        End If
                        If zaldetiaMsgBox.Show(a.Replace(Resources2.StringTable.GetString2(229248), AppTitle), AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            su.DownloadUpdate(msg, strFileName)
                        End If
                    End If
                End If
            Else
                ' A manual check goes straight to the download routine with an empty file name,
                ' without first asking whether an update exists.
                su.DownloadUpdate(msg, "")
            End If
        End With
        su = Nothing
    End Sub
    ''' <summary>
    ''' Runs a fixed scalar query and stores the result in Precision; on error, Precision keeps its
    ''' previous value.
    ''' </summary>
    Public Sub LoadRemainingDays()
        Dim a As String = ""
        Try
            a = Resources2.StringTable.GetString2(229252)
            Precision = DatabaseModule.QueryString(a)
        Catch ex As Exception
            HandleError(_errorPrefix & Resources2.StringTable.GetString2(229256), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as LoadRemainingDays: on error, GracePeriodDays keeps its previous value.
    ''' </summary>
    Public Sub LoadGracePeriod()
        Dim a As String = ""
        Try
            a = Resources2.StringTable.GetString2(229260)
            GracePeriodDays = DatabaseModule.QueryString(a)
        Catch ex As Exception
            HandleError(_errorPrefix & Resources2.StringTable.GetString2(229264), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns False without any message when no network is available. The message is shown only
    ''' when a network exists but Network.IsInternetConnected reports False.
    ''' </summary>
    Public Function CheckInternetConnection() As Boolean
        CheckInternetConnection = False
        If My.Computer.Network.IsAvailable Then
            Dim net As New Network
            If net.IsInternetConnected Then
                CheckInternetConnection = True
            Else
                zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(229268), AppTitle, MessageBoxIcon.Information)
            End If
            net = Nothing
        End If
    End Function
    ''' <summary>
    ''' Only while ShowParameters is on, adds InitStep minutes to the value, so an InitStep of 30
    ''' turns 10:00 into 10:30; otherwise the value is returned unchanged.
    ''' </summary>
    Public Function ApplyTimeOffset(value As Date) As Date
        ApplyTimeOffset = value
        If AppSettings.ShowParameters Then
            ApplyTimeOffset = DateAdd(DateInterval.Minute, InitStep, value)
        End If
    End Function
    ''' <summary>
    ''' Resets CanRead and CanWrite from IsAdministrator, then reads the privilege rows for
    ''' ClientModuleId, which is joined directly into the SQL. Each recognised privilege value sets
    ''' one flag to 1, and rows never clear a flag, so an administrator always keeps both flags at
    ''' 1.
    ''' </summary>
    Public Sub LoadChartPrivileges()
        Dim s = ""
        Dim c As SqlClient.SqlCommand = Nothing
        Dim r As SqlClient.SqlDataReader = Nothing
        Try
            If IsAdministrator Then
                CanRead = 1 : CanWrite = 1
            Else
                CanRead = 0 : CanWrite = 0
            End If
            s = Resources2.StringTable.GetString2(229272) & ClientModuleId & Resources2.StringTable.GetString2(229276)
            c = New SqlClient.SqlCommand
            With c
                .CommandText = s
                .Connection = DbConnection
                .CommandType = CommandType.Text
                r = .ExecuteReader
                If r.HasRows Then
                    ' Declared as Object, so the comparisons with the enumeration values below are
                    ' resolved at run time.
                    Dim ePriv As Object
                    While r.Read()
                        ePriv = r(Resources2.StringTable.GetString2(229280))
                        If ePriv = ELTETIX.Libraries.Enumerations.gEnumChartPrivileges.Edit Then
                            CanRead = 1
                        ElseIf ePriv = ELTETIX.Libraries.Enumerations.gEnumChartPrivileges.View Then
                            CanWrite = 1
                        End If
                    End While

                End If
                ' Closed here on success; the Finally block closes it only if an exception skipped
                ' this line.
                r.Close()
            End With
        Catch ex As SqlClient.SqlException
            HandleError(_errorPrefix & Resources2.StringTable.GetString2(229284), ex.Message, s)
        Catch ex As Exception
            HandleError(_errorPrefix & Resources2.StringTable.GetString2(229288), ex.Message, "")
        Finally
            If Not IsNothing(r) Then
                If Not r.IsClosed Then r.Close()
                r = Nothing
            End If
            If Not IsNothing(c) Then
                c.Parameters.Clear()
                c = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' One query fills three dictionaries, taking three column pairs from each row. Because
    ''' NodeParentMap is seeded with the keys -1 and 0, a row that carries either id in that column
    ''' makes Add throw, and loading stops there.
    ''' </summary>
    Public Sub LoadNodeTables()
        Dim s As String
        Dim c As SqlClient.SqlCommand = Nothing
        Dim r As SqlClient.SqlDataReader = Nothing
        s = ""
        Try
            s = Resources2.StringTable.GetString2(229292)
            c = New SqlClient.SqlCommand(s, DbConnection)
            r = c.ExecuteReader()
            ' The maps are replaced only after ExecuteReader succeeds, so a failed query leaves
            ' the old maps in place. A failure while reading rows leaves the new maps partly
            ' filled.
            NodeParentMap = New Dictionary(Of Integer, Integer)
            NodeNameMap = New Dictionary(Of Integer, String)
            NodeNameMap.Clear()
            ConfigNameMap = New Dictionary(Of Integer, String)
            ConfigNameMap.Clear()
            With NodeParentMap
                .Clear()
                .Add(-1, 0)
                .Add(0, 0)
                While r.Read
                    .Add(r(Resources2.StringTable.GetString2(229296)), r(Resources2.StringTable.GetString2(229300)))
                    NodeNameMap.Add(r(Resources2.StringTable.GetString2(229304)), r(Resources2.StringTable.GetString2(229308)))
                    ConfigNameMap.Add(r(Resources2.StringTable.GetString2(229312)), r(Resources2.StringTable.GetString2(229316)))
                End While
                r.Close()
            End With
        Catch ex As SqlClient.SqlException
            HandleError(_errorPrefix & Resources2.StringTable.GetString2(229320), ex.Message, s)
        Catch ex As Exception
            HandleError(_errorPrefix & Resources2.StringTable.GetString2(229324), ex.Message, "")
        Finally
            If Not IsNothing(r) Then
                If Not r.IsClosed Then r.Close()
                r = Nothing
            End If
            If Not IsNothing(c) Then
                c.Parameters.Clear()
                c = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Builds the query from the formatted ReferenceDate and ClientModuleId. ReportTable is
    ''' replaced by an empty table before Fill, so a failure during Fill leaves it empty rather than
    ''' stale. Fill opens the connection itself if it is closed and restores that state afterwards.
    ''' </summary>
    Public Sub LoadReportTable()
        Dim s As String = ""
        Dim a As SqlClient.SqlDataAdapter
        Try
            s = Resources2.StringTable.GetString2(229328) & FormatDate(ReferenceDate, False, True, True) & Resources2.StringTable.GetString2(229332) & ClientModuleId
            ReportTable = New DataTable
            a = New SqlClient.SqlDataAdapter(s, DbConnection)
            a.Fill(ReportTable)
            a.Dispose()
        Catch ex As Exception
            HandleError(_errorPrefix & Resources2.StringTable.GetString2(229336), ex.Message, "")
        Finally
            ' a is still Nothing here if the exception came before the adapter was created.
            a = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' primaryId takes precedence over secondaryId; for example, primaryId 5 with secondaryId 9
    ''' queries only by 5. The string result is converted to Integer implicitly. A conversion or
    ''' query error leaves the 0 set at the start.
    ''' </summary>
    Public Function GetNumericLookup(primaryId As Integer, secondaryId As Integer) As Integer
        Dim a = ""
        GetNumericLookup = 0
        Try
            If primaryId > 0 Then
                a = Resources2.StringTable.GetString2(229340) & primaryId
            Else
                If secondaryId > 0 Then
                    a = Resources2.StringTable.GetString2(229344) & secondaryId
                End If
            End If

            GetNumericLookup = DatabaseModule.QueryString(a)
        Catch ex As Exception
            HandleError(_errorPrefix & Resources2.StringTable.GetString2(229348), ex.Message, "")
        End Try
    End Function
    ''' <summary>
    ''' Chooses the query key with the precedence overrideId, then primaryId, then secondaryId,
    ''' using only values above zero. On error it returns the empty string it started with.
    ''' </summary>
    Public Function GetLookupText(primaryId As Integer, secondaryId As Integer, Optional overrideId As Integer = 0) As String
        Dim sID As String = ""
        Dim a = ""
        Try
            If overrideId > 0 Then
                sID = Resources2.StringTable.GetString2(229352) & overrideId
            Else
                If primaryId > 0 Then
                    sID = Resources2.StringTable.GetString2(229356) & primaryId
                Else
                    If secondaryId > 0 Then
                        sID = Resources2.StringTable.GetString2(229360) & secondaryId
                    End If
                End If
            End If
            a = DatabaseModule.QueryString(sID)
        Catch ex As Exception
            HandleError(_errorPrefix & Resources2.StringTable.GetString2(229364), ex.Message, "")
        End Try
        Return a
    End Function
    ''' <summary>
    ''' The inner Try handles query and row errors, and the outer Try catches anything that escapes
    ''' it, including errors raised in the inner Finally. Both maps are rebuilt on every call. A
    ''' duplicate key or a DBNull stops the loop, and the rows added before that point are kept.
    ''' </summary>
    Public Sub LoadLookupTables2()
        Dim s As String = ""
        Dim c As SqlClient.SqlCommand = Nothing
        Dim r As SqlClient.SqlDataReader = Nothing
        Try
            s = Resources2.StringTable.GetString2(229368)

            Try
                LabelMap = Nothing
                LabelMap = New Dictionary(Of Integer, String)

                IndexMap = New Dictionary(Of Integer, Integer)
                IndexMap.Clear()

                c = New SqlClient.SqlCommand
                With c
                    .Connection = DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = s
                    .Parameters.Clear()
                    r = .ExecuteReader
                    If r.HasRows Then
                        While r.Read
                            LabelMap.Add(r(Resources2.StringTable.GetString2(229372)), r(Resources2.StringTable.GetString2(229376)))
                            IndexMap.Add(r(Resources2.StringTable.GetString2(229380)), r(Resources2.StringTable.GetString2(229384)))
                        End While
                    End If
                End With
            Catch ex As SqlClient.SqlException
                HandleError(_errorPrefix & Resources2.StringTable.GetString2(229388), ex.Message, s)
            Catch ex As Exception
                HandleError(_errorPrefix & Resources2.StringTable.GetString2(229392), ex.Message, "")
            Finally
                If Not IsNothing(r) Then
                    If Not r.IsClosed Then r.Close()
                    r = Nothing
                End If
                If Not IsNothing(c) Then
                    c.Parameters.Clear()
                    c = Nothing
                End If
            End Try
        Catch ex As Exception
            HandleError(_errorPrefix & Resources2.StringTable.GetString2(229396), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' A missing id, or a LabelMap that was never loaded, returns an empty string silently, without
    ''' calling HandleError.
    ''' </summary>
    Public Function GetLookupName(id As Integer) As String
        Dim a As String = ""
        Try
            a = LabelMap.Item(id)
            Return a
        Catch ex As Exception
            Return a
        End Try
    End Function

    ''' <summary>
    ''' Returns True when DbConnection is Nothing or closes with an ErrorCode of 0 or less. When the
    ''' library reports an error, its message is shown and the result is False. The helper object is
    ''' disposed by Using; DbConnection itself is not set to Nothing.
    ''' </summary>
    Public Function CloseDatabaseConnection() As Boolean
        CloseDatabaseConnection = False
        Using db As New ELTETIX.Libraries.DatabaseConnection

            Try
                If Not IsNothing(DbConnection) Then
                    db.CloseConnection(DbConnection)
                    If db.ErrorCode > 0 Then
                        zaldetiaMsgBox.Show(db.ErrorMessage, AppTitle, MessageBoxIcon.Error)
                        Return False
                    End If
                End If
                Return True
            Catch ex As Exception
                HandleError(_errorPrefix & Resources2.StringTable.GetString2(229400) & ex.Source, ex.Message, "")
                Return False
            End Try
        End Using

    End Function
    ''' <summary>
    ''' Copies the connection and application settings into the backup object, runs it, then writes
    ''' the produced file path back into backupPath and the library message into errorMessage. The
    ''' result is the library's ErrorCode. An exception returns -1 and leaves both ByRef arguments
    ''' unchanged.
    ''' </summary>
    Public Function RunDatabaseBackup(ByRef backupPath As String, attachFileName As String, ByRef errorMessage As String) As Integer
        'function returns errorNumber

        RunDatabaseBackup = 0
        Dim bdb As ELTETIX.Libraries.BackupDatabase
        Try
            bdb = New ELTETIX.Libraries.BackupDatabase

            bdb.BackupPath = backupPath
            bdb.ApplicationWorkingPath = AppDataFolder
            bdb.DatabaseName = DatabaseName
            bdb.DatabaseName_QUATAZA = DatabaseNameQuataza
            bdb.ServerName = ServerName
            bdb.InstanceName = InstanceName
            bdb.Password = DatabasePassword
            bdb.DatabaseVersion = BackEndVersion
            bdb.Description = BackEndVersion
            bdb.DatabaseUserName = DatabaseUser
            bdb.AttachFileName = attachFileName
            bdb.ClientId = BranchName
            bdb.BackupPath2 = ScannerModel

            bdb.doBackUp()
            backupPath = bdb.BackupFile
            errorMessage = bdb.ErrorMessage
            Return bdb.ErrorCode
        Catch ex As Exception
            HandleError(_errorPrefix & Resources2.StringTable.GetString2(229404), ex.Message, "")
            Return -1
        Finally
            bdb = Nothing
        End Try


    End Function

    ''' <summary>
    ''' NameMap is replaced before the query runs, so a failed query leaves it empty, and a failure
    ''' partway through keeps only the rows already read. Every error is logged with the query text.
    ''' </summary>
    Public Sub LoadObjectLabels()
        Dim s As String = ""
        Dim c As SqlClient.SqlCommand = Nothing
        Dim r As SqlClient.SqlDataReader = Nothing
        Try
            s = Resources2.StringTable.GetString2(229408)

            NameMap = New Dictionary(Of Integer, String)
            NameMap.Clear()

            c = New SqlClient.SqlCommand
            With c
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = s
                .Connection = DbConnection
                r = .ExecuteReader
            End With
            If r.HasRows Then
                While r.Read
                    NameMap.Add(r(Resources2.StringTable.GetString2(229412)), r(Resources2.StringTable.GetString2(229416)))
                End While
            End If
            r.Close()
        Catch ex As Exception
            HandleError(_errorPrefix & Resources2.StringTable.GetString2(229420), ex.Message, s)
        Finally
            If Not IsNothing(r) Then
                If Not r.IsClosed Then r.Close()
                r = Nothing
            End If
            c = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns the label as Object. A missing id, or a NameMap that was never loaded, is logged
    ''' with the id and returns an empty string.
    ''' </summary>
    Public Function GetObjectLabel(id As Integer) As Object
        Try
            GetObjectLabel = NameMap(id)
        Catch ex As Exception
            HandleError(_errorPrefix & Resources2.StringTable.GetString2(229424), ex.Message, id)
            GetObjectLabel = ""
        End Try
    End Function

    ''' <summary>
    ''' Reads from the map filled by LoadNodeTables. A missing id is logged with the id appended to
    ''' a string table prefix and returns an empty string.
    ''' </summary>
    Public Function GetNodeName(id As Integer) As String
        Try
            GetNodeName = NodeNameMap(id)
        Catch ex As Exception
            HandleError(_errorPrefix & Resources2.StringTable.GetString2(229428), ex.Message, Resources2.StringTable.GetString2(229432) & id)
            GetNodeName = ""
        End Try
    End Function

    ''' <summary>
    ''' Forwards the value to frmMain.UpdateUsage. The Finally block sets frmMain to Nothing whether
    ''' or not the update succeeded.
    ''' </summary>
    Public Sub SubmitUsage(value As Double)
        Try
            frmMain.UpdateUsage(value)
        Catch ex As Exception
            HandleError(_errorPrefix & Resources2.StringTable.GetString2(229436), ex.Message, "")
        Finally
            frmMain = Nothing
        End Try
    End Sub
End Module
