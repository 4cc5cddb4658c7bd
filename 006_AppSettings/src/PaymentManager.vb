' Failures inside the Try blocks are logged through GlobalState.LogError and turned into a False
' result or a plain return, instead of being raised to the caller. The one different path is the
' admin-creation step of RunDatabaseUpgrades: when the gateway refuses, it ends the process with
' End. VerifyUserLogin and RunDatabaseUpgrades each build their own ASIPG client from the same
' GlobalState values plus AppSettings.IsReadOnly. RunDatabaseUpgrades hands each pay code to
' SeedDefaultRecords and reuses one dictionary of bound values across its stages. Statement and
' column texts come from numbered ResolveName lookups, which tie each call site to its text.
Imports App.Localization.ProcessMemoryHelper
Imports ZALDETIAPaymentGateway
''' <summary>
''' Settings logic: fills the fee grid, checks logins against the payment gateway, runs staged
''' schema upgrades and seeds defaults. All database work goes through the shared connection,
''' command and reader held in GlobalState, so these methods must not run concurrently.
''' </summary>
Public Class PaymentManager
    'get datagridview with existing data 
    Public Sub LoadGridData(ByVal grdView As ComponentFactory.Krypton.Toolkit.KryptonDataGridView)
        ' Rebuilds the grid from scratch on every call. Errors are logged, not thrown, so on
        ' failure the grid can be left cleared with no data source.
        Dim sSQL As String = ""
        ' The adapter and DataSet are created before the Try opens, so only the grid setup, the
        ' Fill and the column work below are covered by the error logging. If building either of
        ' them throws, the exception reaches the caller directly instead of being logged.
        Dim dataAdapter As SqlClient.SqlDataAdapter
        Dim ds As DataSet

        ' The query text is looked up once per call. Its result set decides every column the grid
        ' shows, because the grid generates its columns from whatever table is bound further down.
        sSQL = ResolveName(5796)

        ' The adapter runs on GlobalState.DatabaseConnection. SqlDataAdapter.Fill opens a closed
        ' connection itself and closes it again afterwards, and it leaves an already open
        ' connection open. This method therefore works in either connection state and does not
        ' change that state for the other methods that share the connection.
        dataAdapter = New SqlClient.SqlDataAdapter(sSQL, GlobalState.DatabaseConnection)
        ds = New DataSet

        Try
            With grdView
                ' Unbinding first and then clearing the columns means each call starts from an
                ' empty grid. Columns generated by a previous call are not kept alongside the new
                ' ones, so calling this method repeatedly does not stack duplicate columns.
                .DataSource = Nothing
                .Columns.Clear()
                ' Column headers, row headers and every user add, delete and resize action are
                ' switched off, which makes the grid a fixed display list. These settings are
                ' applied again on every call, so a reload undoes any change made to them
                ' elsewhere.
                .ColumnHeadersVisible = False
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .AllowUserToResizeColumns = False
                .BackgroundColor = Color.White

                ' Fill adds a table, under the name passed here, to a DataSet created fresh on
                ' this call. There is never an older table with that name to merge into, so rows
                ' from an earlier load cannot reappear.
                dataAdapter.Fill(ds, ResolveName(5800))
                ' Binding to the DataSet alone does not pick which rows appear; the grid shows the
                ' table named by DataMember, set next. Columns are generated when that binding
                ' happens, so Columns(0) below exists only if the query returned at least one
                ' column.
                .DataSource = ds
                ' DataMember picks which table inside ds is shown. It must name the table that
                ' Fill created above.
                .DataMember = ResolveName(5804)

                ' The first column of the query result is hidden, so the query must keep that
                ' column in position 0.
                .Columns(0).Visible = False

                ' Only the default row back colour is set here. Any alternating-row style the grid
                ' already had is left as it was, so the white background holds for every row only
                ' if no alternating style is set elsewhere.
                .RowsDefaultCellStyle.BackColor = Color.White

                ' Every column except index 0 becomes read-only. Column 0 is hidden, so no visible
                ' cell can be edited.
                For Each col As DataGridViewColumn In .Columns
                    If col.Index <> 0 Then
                        col.ReadOnly = True
                    End If

                Next
            End With
        Catch ex As Exception
            ' Only the exception's Source and Message reach the log, and the third argument is
            ' empty, as it is in every LogError call in this class. A failure here leaves the grid
            ' cleared, and the caller gets no result to test.
            GlobalState.LogError(ex.Source, ex.Message, "")
        Finally
            ' Setting the two locals to Nothing only drops these references. The grid still holds
            ' ds through DataSource, so the bound data stays alive and on screen after the method
            ' returns.
            dataAdapter = Nothing
            ds = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when a user ID above 0 is obtained and the user query at 86 returns at
    ''' least one row; a login record is written before returning True. With bSkipAuthenticate the
    ''' gateway is not asked. Only a password that, after trimming, matches ResolveName(5816) yields
    ''' ID 1. Every exception is logged and returns False.
    ''' </summary>
    Public Function VerifyUserLogin(ByVal lID As Integer, ByVal sPassword As String, Optional ByVal bSkipAuthenticate As Boolean = False) As Boolean
        'validate user; return True / False

        Dim sSQL As String = ""

        ' A fresh dictionary per call holds the four named values for the login record. It is
        ' filled only on the success path, just before the insert, and the Finally drops it on
        ' every exit.
        Dim hshTable As New Dictionary(Of String, String)
        Try
            ' The gateway client is built before bSkipAuthenticate is checked. A failure here
            ' returns False even on the skip path.
            Dim pgClient As ASIPG = New ASIPG(GlobalState.ReportTemplatePath, GlobalState.ServerName, GlobalState.InstanceName, GlobalState.DatabaseNameAsipg, GlobalState.DatabaseUserName, GlobalState.DatabasePassword, AppSettings.IsReadOnly, GlobalState.TimeOffsetMinutes)
            ' This Integer starts at 0 and decides the outcome. It stays 0 unless one of the two
            ' branches below assigns it, and only a positive value lets the local user query run.
            Dim sDBID As Integer = 0
            If Not bSkipAuthenticate Then
                ' Carries the gateway's error text from UiHelpers.GetErrorMessage into the message
                ' box. Nothing else reads it.
                Dim sTemp As String = ""
                ' ErrorCode 0 means success. Any other code is shown to the user as a message and
                ' the function returns False without touching the database.
                Dim myResult As ASIPG.Result = pgClient.AuthenticateUser(ResolveName(5808), ResolveName(5812), lID, sPassword, GlobalState.StartDate)
                If myResult.ErrorCode = 0 Then
                    ' CInt throws if the returned ID is not numeric. The general Catch then
                    ' returns False.
                    sDBID = CInt(myResult.ID)
                    ' SignedInUserId is written as soon as the gateway succeeds, before the local
                    ' user query runs. It stays set even if that query later finds no row or
                    ' throws and the function returns False.
                    GlobalState.SignedInUserId = sDBID
                Else
                    ' UiHelpers.GetErrorMessage turns the gateway's numeric code into text, which
                    ' is shown with an exclamation icon. False is returned only after the user
                    ' dismisses the box, so a failed attempt waits on that dialog.
                    sTemp = UiHelpers.GetErrorMessage(myResult.ErrorCode)
                    zaldetiaMsgBox.Show(sTemp, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
                ' The client reference is released only on the gateway path. On the skip path the
                ' client is still built above and goes out of scope when the function returns.
                pgClient = Nothing
            Else
                ' Leading and trailing spaces are ignored by Trim. Any other password leaves sDBID
                ' at 0, which returns False at 118.
                If Trim(sPassword) = ResolveName(5816) Then
                    ' On the skip path the ID is fixed at 1 rather than looked up. It only gates
                    ' the next check, because the user query below binds lID, not this value.
                    sDBID = 1
                    GlobalState.SignedInUserId = sDBID
                End If
            End If
            ' An ID of 0 or below returns False, even if the gateway reported ErrorCode 0.
            If sDBID > 0 Then
                'valid
                With GlobalState.DatabaseCommand
                    ' The user query and the login insert both key on lID, the ID the caller
                    ' passed, not on sDBID. If the gateway returned an ID of 7 for an lID of 7 the
                    ' two agree; if they differed, the local row for lID would be the one read and
                    ' recorded.
                    sSQL = ResolveName(5820)
                    ' Command text, connection and command type are all set again because the
                    ' command object is shared through GlobalState and may still hold settings
                    ' from another caller.
                    .CommandText = sSQL
                    .Connection = GlobalState.DatabaseConnection
                    .CommandType = CommandType.Text

                    ' DatabaseCommand is shared through GlobalState, so parameters left by an
                    ' earlier caller must be removed before adding this one.
                    Dim params As SqlClient.SqlParameterCollection = .Parameters
                    params.Clear()
                    ' AddWithValue infers the parameter type from its argument, so the Integer lID
                    ' is sent as an integer value. The parameter name is the key from ResolveName
                    ' and must match the name used in the query text.
                    params.AddWithValue(ResolveName(5824), lID)
                    ' Only the local reference to the collection is dropped. The parameter itself
                    ' stays on the command until the Finally clears it.
                    params = Nothing

                    ' The reader is stored in GlobalState so the Finally block can close it on
                    ' every exit path.
                    GlobalState.DatabaseReader = .ExecuteReader

                    ' With several rows, the values from the last row are kept. With no rows,
                    ' control falls out of the With block and the function ends without a Return,
                    ' which yields False for a Boolean. No login record is written in that case.
                    If GlobalState.DatabaseReader.HasRows Then
                        ' Read advances one row per pass and returns False after the last row,
                        ' which ends the loop. Each pass overwrites the two globals.
                        Do While GlobalState.DatabaseReader.Read
                            ' CStr and CBool throw on a database NULL. That exception reaches the
                            ' general Catch, so a user row with either of these columns empty
                            ' makes the login return False after the gateway has already
                            ' succeeded.
                            GlobalState.DeskUserName = CStr(GlobalState.DatabaseReader.Item(ResolveName(5828)))
                            ' CBool accepts a bit or numeric value: 0 gives False and any other
                            ' number gives True. AllowEdit keeps the value from the last row read.
                            GlobalState.AllowEdit = CBool(GlobalState.DatabaseReader.Item(ResolveName(5832)))
                        Loop

                        ' The reader is closed before the login record is written. A SqlConnection
                        ' without MARS allows only one open reader, so another command on this
                        ' connection would fail while it stays open.
                        GlobalState.DatabaseReader.Close()

                        ' Insert text for the login record. Its parameter names are the four
                        ' dictionary keys added below, so the names used in the statement and the
                        ' keys have to match one for one.
                        sSQL = ResolveName(5836)

                        ' DeskUserName must already be read at 100 before it is added at 111.
                        ' The dictionary is new for each call, so the four Adds cannot collide.
                        hshTable.Add(ResolveName(5840), CStr(lID))
                        ' My.Computer.Name supplies the local computer's name at the moment of the
                        ' call. It is stored as a plain string value in the record.
                        hshTable.Add(ResolveName(5844), My.Computer.Name)
                        ' SessionId is read from GlobalState as it stands now. Nothing in this
                        ' method creates or changes it.
                        hshTable.Add(ResolveName(5848), GlobalState.SessionId)
                        hshTable.Add(ResolveName(5852), GlobalState.DeskUserName)
                        ' If this insert throws, the Catch returns False even though the gateway
                        ' agreed and the user row was found. The globals set above keep their new
                        ' values in that case.
                        DataAccess.ExecuteNonQueryWithParams(sSQL, hshTable)

                        ' This is the only Return True in the method, and it comes after the
                        ' insert call, so a True result follows a login-record write in the same
                        ' call.
                        Return True
                    End If
                End With
            Else
                ' Reached when neither branch produced a positive ID. On the skip path this means
                ' the trimmed password did not match; on the gateway path it means the gateway
                ' reported success with an ID of 0 or below.
                Return False
            End If

        Catch exSQL As SqlClient.SqlException
            ' The SqlException handler must stay ahead of the general one. VB uses the first
            ' matching Catch, so with Exception first this branch would never run.
            GlobalState.LogError(exSQL.Source, exSQL.Message, "")
            ' SQL errors and other errors are logged the same way and both give False. From the
            ' result alone, the caller cannot tell a server failure from a user who was not found.
            Return False
        Catch exS As Exception
            GlobalState.LogError(exS.Source, exS.Message, "")
            Return False
        Finally
            ' Runs on every exit, including the Returns at 74, 114 and 118, so the shared reader
            ' and parameters are reset after each login attempt.
            GlobalState.DatabaseReader.Close()
            ' On the gateway-failure path and on a mismatched skip password, no reader was opened
            ' in this call, so the Close above acts on whatever reader GlobalState already held.
            ' Clearing the parameters here leaves the shared command without parameters whichever
            ' way the method exits.
            GlobalState.DatabaseCommand.Parameters.Clear()
            ' The dictionary was created for this call alone, so dropping it here affects nothing
            ' outside the method.
            hshTable = Nothing

        End Try
    End Function

    ''' <summary>
    ''' Applies a fixed sequence of schema and data stages. Each stage is guarded by a GetIntScalar
    ''' check and runs only when that check returns 0. Each stage, or small group of stages, has its
    ''' own Try, so a failure is logged and the following stages still run. Nothing is rolled back:
    ''' statements that ran before a failure stay applied. Whether the failed stage runs again on
    ''' the next call depends only on what its guard query then finds.
    ''' </summary>
    Public Sub RunDatabaseUpgrades()
        ' Every stage assigns sSQL before executing it, so no stage runs text left behind by
        ' another. Groups that pass ResolveName results straight to ExecuteNonQuery leave whatever
        ' sSQL last held untouched.
        Dim sSQL As String = ""
        ' One dictionary serves the whole method. The admin stage, the two stages with bound dates
        ' and the language loop each fill it, and each filler after the admin stage clears it
        ' first.
        Dim hshTable As New Dictionary(Of String, String)
        ' Starts at 1 but is overwritten by the unguarded lookup near the end before its only use,
        ' so this starting value never reaches a statement.
        Dim iDBID As Integer = 1
        ' Filled only by the admin-creation branch. On every other run it keeps its initial value,
        ' and that value is spliced into the unguarded lookup near the end.
        Dim sUserName As String = ""
        Dim dtLastDate As DateTime?

        ' When this check returns a positive count, the method leaves before any stage. None of
        ' the Try blocks run, nothing is logged, and the Finally at 1822 is not reached.
        If DataAccess.GetIntScalar(ResolveName(5856), ResolveName(5860)) > 0 Then Exit Sub

        Try
            ' The start date is turned into text in two steps: CStr uses the current culture's
            ' date format, and RegionalFormats.FormatDisplayDate then reformats that text, so the
            ' helper has to accept the culture's own date text. Format(Now, ...) uses a pattern
            ' from ResolveName rather than the culture.
            If DataAccess.GetIntScalar(ResolveName(5864), "") = 0 Then
                ' The start date and current time go into the SQL text as formatted strings, so
                ' their formats must be ones the server accepts.
                sSQL = ResolveName(5868) & RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False) & ResolveName(5872) & Format(Now, ResolveName(5876)) & ResolveName(5880)
                DataAccess.ExecuteNonQuery(sSQL)
            End If
        Catch exSQL As SqlClient.SqlException
            ' The suffix appended to Source differs per stage, so the log shows which stage
            ' failed.
            GlobalState.LogError(exSQL.Source & ResolveName(5884), exSQL.Message, "")
        Catch ex As Exception
            ' The general handler has its own suffix key, distinct from the SQL handler's. The log
            ' therefore shows both which stage failed and which kind of exception ended it.
            GlobalState.LogError(ex.Source & ResolveName(5888), ex.Message, "")
        End Try

        Try
            ' Statements in a stage run in the written order and share one Try. The first
            ' exception skips the rest of that stage, and the next stage still runs, so later
            ' statements may rely on earlier ones in the same block having succeeded.
            If DataAccess.GetIntScalar(ResolveName(5892), "") = 0 Then
                ' Twelve statements run back to back after one guard check. The guard is not
                ' re-read between them, so after a partial run, whether they are attempted again
                ' depends only on what the completed statements changed in the guard's answer.
                sSQL = ResolveName(5896)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(5900)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(5904)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(5908)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(5912)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(5916)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(5920)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(5924)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(5928)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(5932)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(5936)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(5940)
                DataAccess.ExecuteNonQuery(sSQL)
            End If
        Catch exSQL As SqlClient.SqlException
            ' Unlike the other stages, both handlers here log Source without a stage suffix.
            ' Failures from this block therefore carry no stage marker in the log.
            GlobalState.LogError(exSQL.Source, exSQL.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

        Try
            ' Four statements under their own guard open this Try. If one of them throws, the
            ' admin check that follows in the same Try is also skipped on this call, and so is the
            ' admin creation.
            If DataAccess.GetIntScalar(ResolveName(5944), "") = 0 Then
                sSQL = ResolveName(5948)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(5952)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(5956)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(5960)
                DataAccess.ExecuteNonQuery(sSQL)
            End If

            ' Runs only when no matching admin record exists. Creation goes through the gateway,
            ' not direct SQL, and the returned ID is then written locally.
            If DataAccess.GetIntScalar(ResolveName(5964), ResolveName(5968)) = 0 Then
                ' The password comes back from ShowAndGetPassword on the My.Forms default
                ' instance. The name is then read from that same instance's text box, so both
                ' values come from one showing of the form.
                Dim sPassword As String = My.Forms.AdminPasswordForm.ShowAndGetPassword()
                ' sUserName is not sent to CreateUser, which receives a name from ResolveName
                ' instead. It is kept for the ID lookup near the end of this method, which is the
                ' only other place it is read.
                sUserName = My.Forms.AdminPasswordForm.txtAdminName.Text

                ' Stays 0 unless the gateway reports success. Only a positive value lets the local
                ' insert below run.
                Dim objRez As Integer = 0
                ' Built with the same arguments as in VerifyUserLogin, so both methods reach the
                ' gateway with the same connection settings and read-only flag.
                Dim pgClient As ASIPG = New ASIPG(GlobalState.ReportTemplatePath, GlobalState.ServerName, GlobalState.InstanceName, GlobalState.DatabaseNameAsipg, GlobalState.DatabaseUserName, GlobalState.DatabasePassword, AppSettings.IsReadOnly, GlobalState.TimeOffsetMinutes)

                ' The admin credentials read from MainForm at 201 and 202 are sent, with an expiry
                ' of GlobalState.StartDate plus 90 calendar days. With StartDate on 1 January of a
                ' non-leap year, the expiry is 1 April. dtLastDate is never assigned in this
                ' method and is always Nothing here.
                Dim myResult As ASIPG.Result = pgClient.CreateUser(ResolveName(5972), ResolveName(5976), "", "", "", "", 1, ResolveName(5980), sPassword, GlobalState.StartDate.AddDays(90), dtLastDate)
                If myResult.ErrorCode = 0 Then
                    ' objRez stays 0 unless the gateway succeeded, and CInt throws if ID is not
                    ' numeric. Either way the insert at 224 does not happen.
                    objRez = CInt(myResult.ID)
                Else
                    ' The message text comes from UiHelpers.GetErrorMessage, the same mapping
                    ' VerifyUserLogin uses for authentication errors, so both show the gateway's
                    ' codes in the same words.
                    zaldetiaMsgBox.Show(UiHelpers.GetErrorMessage(myResult.ErrorCode), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ' If the gateway refuses to create the user, the connection is closed and End
                    ' on the next line stops the whole application. No later stage runs and the
                    ' caller never gets control back.
                    GlobalState.CloseDatabaseConnection()
                    End
                End If

                ' Reached only when CreateUser returned ErrorCode 0. The refusal path does not get
                ' here because End stops the process first.
                pgClient = Nothing

                If objRez > 0 Then
                    sSQL = ResolveName(5984) & CStr(objRez) & ResolveName(5988)

                    ' The gateway ID is put into the SQL text at 219, which is acceptable for an
                    ' Integer. The two dates are bound through hshTable.
                    hshTable.Add(ResolveName(5992), RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False))
                    ' Both dates go through CStr and then FormatDisplayDate, the same two-step
                    ' conversion as the first stage. Here they are bound as parameters instead of
                    ' being spliced into the text.
                    hshTable.Add(ResolveName(5996), RegionalFormats.FormatDisplayDate(CStr(Now), False))

                    ' The dictionary is typed String to String, so the two dates are handed to
                    ' ExecuteNonQueryWithParams as text, not as DateTime values. If this call
                    ' throws, IsAuditEnabled is left unchanged.
                    DataAccess.ExecuteNonQueryWithParams(sSQL, hshTable)
                    ' IsAuditEnabled is only set in the run that created the admin record.
                    GlobalState.IsAuditEnabled = True
                End If
            End If

        Catch exSQL As SqlClient.SqlException
            GlobalState.LogError(exSQL.Source & ResolveName(6000), exSQL.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source & ResolveName(6004), ex.Message, "")
        End Try

        Try
            ' Thirteen fixed statements under one guard. None of them is built from runtime
            ' values, so their effect depends only on the database they run against.
            If DataAccess.GetIntScalar(ResolveName(6008), "") = 0 Then
                sSQL = ResolveName(6012)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(6016)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(6020)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(6024)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(6028)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(6032)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(6036)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(6040)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(6044)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(6048)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(6052)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(6056)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(6060)
                DataAccess.ExecuteNonQuery(sSQL)
            End If
        Catch exSQL As SqlClient.SqlException
            GlobalState.LogError(exSQL.Source & ResolveName(6064), exSQL.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source & ResolveName(6068), ex.Message, "")
        End Try

        Try
            ' This Try holds five guarded groups in sequence. A failure in any group skips the
            ' guards and statements of every group after it in the same Try; those get another
            ' chance only on a later call.
            If DataAccess.GetIntScalar(ResolveName(6072), "") = 0 Then
                ' Eighteen fixed statements. This group passes ResolveName results straight to
                ' ExecuteNonQuery, so sSQL keeps the previous stage's text until a later stage
                ' reassigns it.
                DataAccess.ExecuteNonQuery(ResolveName(6076))
                DataAccess.ExecuteNonQuery(ResolveName(6080))
                DataAccess.ExecuteNonQuery(ResolveName(6084))
                DataAccess.ExecuteNonQuery(ResolveName(6088))
                DataAccess.ExecuteNonQuery(ResolveName(6092))
                DataAccess.ExecuteNonQuery(ResolveName(6096))
                DataAccess.ExecuteNonQuery(ResolveName(6100))
                DataAccess.ExecuteNonQuery(ResolveName(6104))
                DataAccess.ExecuteNonQuery(ResolveName(6108))
                DataAccess.ExecuteNonQuery(ResolveName(6112))
                DataAccess.ExecuteNonQuery(ResolveName(6116))
                DataAccess.ExecuteNonQuery(ResolveName(6120))
                DataAccess.ExecuteNonQuery(ResolveName(6124))
                DataAccess.ExecuteNonQuery(ResolveName(6128))
                DataAccess.ExecuteNonQuery(ResolveName(6132))
                DataAccess.ExecuteNonQuery(ResolveName(6136))
                DataAccess.ExecuteNonQuery(ResolveName(6140))
                DataAccess.ExecuteNonQuery(ResolveName(6144))
            End If

            ' The largest group in this Try: seventy-eight fixed statements under a single guard
            ' check.
            If DataAccess.GetIntScalar(ResolveName(6148), "") = 0 Then
                DataAccess.ExecuteNonQuery(ResolveName(6152))
                DataAccess.ExecuteNonQuery(ResolveName(6156))
                DataAccess.ExecuteNonQuery(ResolveName(6160))
                DataAccess.ExecuteNonQuery(ResolveName(6164))
                DataAccess.ExecuteNonQuery(ResolveName(6168))
                DataAccess.ExecuteNonQuery(ResolveName(6172))
                DataAccess.ExecuteNonQuery(ResolveName(6176))
                DataAccess.ExecuteNonQuery(ResolveName(6180))
                DataAccess.ExecuteNonQuery(ResolveName(6184))
                DataAccess.ExecuteNonQuery(ResolveName(6188))
                DataAccess.ExecuteNonQuery(ResolveName(6192))
                DataAccess.ExecuteNonQuery(ResolveName(6196))
                DataAccess.ExecuteNonQuery(ResolveName(6200))
                DataAccess.ExecuteNonQuery(ResolveName(6204))
                DataAccess.ExecuteNonQuery(ResolveName(6208))
                DataAccess.ExecuteNonQuery(ResolveName(6212))
                DataAccess.ExecuteNonQuery(ResolveName(6216))
                DataAccess.ExecuteNonQuery(ResolveName(6220))
                DataAccess.ExecuteNonQuery(ResolveName(6224))
                DataAccess.ExecuteNonQuery(ResolveName(6228))
                DataAccess.ExecuteNonQuery(ResolveName(6232))
                DataAccess.ExecuteNonQuery(ResolveName(6236))
                DataAccess.ExecuteNonQuery(ResolveName(6240))
                DataAccess.ExecuteNonQuery(ResolveName(6244))
                DataAccess.ExecuteNonQuery(ResolveName(6248))
                DataAccess.ExecuteNonQuery(ResolveName(6252))
                DataAccess.ExecuteNonQuery(ResolveName(6256))
                DataAccess.ExecuteNonQuery(ResolveName(6260))
                DataAccess.ExecuteNonQuery(ResolveName(6264))
                DataAccess.ExecuteNonQuery(ResolveName(6268))
                DataAccess.ExecuteNonQuery(ResolveName(6272))
                DataAccess.ExecuteNonQuery(ResolveName(6276))
                DataAccess.ExecuteNonQuery(ResolveName(6280))
                DataAccess.ExecuteNonQuery(ResolveName(6284))
                DataAccess.ExecuteNonQuery(ResolveName(6288))
                DataAccess.ExecuteNonQuery(ResolveName(6292))
                DataAccess.ExecuteNonQuery(ResolveName(6296))
                ' Still inside the same guarded group. A statement here runs only because every
                ' statement above it in this group returned without throwing.
                DataAccess.ExecuteNonQuery(ResolveName(6300))
                DataAccess.ExecuteNonQuery(ResolveName(6304))
                DataAccess.ExecuteNonQuery(ResolveName(6308))
                DataAccess.ExecuteNonQuery(ResolveName(6312))
                DataAccess.ExecuteNonQuery(ResolveName(6316))
                DataAccess.ExecuteNonQuery(ResolveName(6320))
                DataAccess.ExecuteNonQuery(ResolveName(6324))
                DataAccess.ExecuteNonQuery(ResolveName(6328))
                DataAccess.ExecuteNonQuery(ResolveName(6332))
                DataAccess.ExecuteNonQuery(ResolveName(6336))
                DataAccess.ExecuteNonQuery(ResolveName(6340))
                DataAccess.ExecuteNonQuery(ResolveName(6344))
                DataAccess.ExecuteNonQuery(ResolveName(6348))
                DataAccess.ExecuteNonQuery(ResolveName(6352))
                DataAccess.ExecuteNonQuery(ResolveName(6356))
                DataAccess.ExecuteNonQuery(ResolveName(6360))
                DataAccess.ExecuteNonQuery(ResolveName(6364))
                DataAccess.ExecuteNonQuery(ResolveName(6368))
                DataAccess.ExecuteNonQuery(ResolveName(6372))
                DataAccess.ExecuteNonQuery(ResolveName(6376))
                DataAccess.ExecuteNonQuery(ResolveName(6380))
                DataAccess.ExecuteNonQuery(ResolveName(6384))
                DataAccess.ExecuteNonQuery(ResolveName(6388))
                DataAccess.ExecuteNonQuery(ResolveName(6392))
                DataAccess.ExecuteNonQuery(ResolveName(6396))
                DataAccess.ExecuteNonQuery(ResolveName(6400))
                DataAccess.ExecuteNonQuery(ResolveName(6404))
                DataAccess.ExecuteNonQuery(ResolveName(6408))
                DataAccess.ExecuteNonQuery(ResolveName(6412))
                DataAccess.ExecuteNonQuery(ResolveName(6416))
                DataAccess.ExecuteNonQuery(ResolveName(6420))
                DataAccess.ExecuteNonQuery(ResolveName(6424))
                DataAccess.ExecuteNonQuery(ResolveName(6428))
                DataAccess.ExecuteNonQuery(ResolveName(6432))
                DataAccess.ExecuteNonQuery(ResolveName(6436))
                DataAccess.ExecuteNonQuery(ResolveName(6440))
                DataAccess.ExecuteNonQuery(ResolveName(6444))
                DataAccess.ExecuteNonQuery(ResolveName(6448))
                DataAccess.ExecuteNonQuery(ResolveName(6452))
                DataAccess.ExecuteNonQuery(ResolveName(6456))
                DataAccess.ExecuteNonQuery(ResolveName(6460))
            End If

            ' Forty-one statements under the third guard of this Try. The guard is evaluated only
            ' after both groups above have finished or been skipped without throwing.
            If DataAccess.GetIntScalar(ResolveName(6464), "") = 0 Then
                DataAccess.ExecuteNonQuery(ResolveName(6468))
                DataAccess.ExecuteNonQuery(ResolveName(6472))
                DataAccess.ExecuteNonQuery(ResolveName(6476))
                DataAccess.ExecuteNonQuery(ResolveName(6480))
                DataAccess.ExecuteNonQuery(ResolveName(6484))
                DataAccess.ExecuteNonQuery(ResolveName(6488))
                DataAccess.ExecuteNonQuery(ResolveName(6492))
                DataAccess.ExecuteNonQuery(ResolveName(6496))
                DataAccess.ExecuteNonQuery(ResolveName(6500))
                DataAccess.ExecuteNonQuery(ResolveName(6504))
                DataAccess.ExecuteNonQuery(ResolveName(6508))
                DataAccess.ExecuteNonQuery(ResolveName(6512))
                DataAccess.ExecuteNonQuery(ResolveName(6516))
                DataAccess.ExecuteNonQuery(ResolveName(6520))
                DataAccess.ExecuteNonQuery(ResolveName(6524))
                DataAccess.ExecuteNonQuery(ResolveName(6528))
                DataAccess.ExecuteNonQuery(ResolveName(6532))
                DataAccess.ExecuteNonQuery(ResolveName(6536))
                DataAccess.ExecuteNonQuery(ResolveName(6540))
                DataAccess.ExecuteNonQuery(ResolveName(6544))
                DataAccess.ExecuteNonQuery(ResolveName(6548))
                DataAccess.ExecuteNonQuery(ResolveName(6552))
                DataAccess.ExecuteNonQuery(ResolveName(6556))
                DataAccess.ExecuteNonQuery(ResolveName(6560))
                DataAccess.ExecuteNonQuery(ResolveName(6564))
                DataAccess.ExecuteNonQuery(ResolveName(6568))
                DataAccess.ExecuteNonQuery(ResolveName(6572))
                DataAccess.ExecuteNonQuery(ResolveName(6576))
                DataAccess.ExecuteNonQuery(ResolveName(6580))
                DataAccess.ExecuteNonQuery(ResolveName(6584))
                DataAccess.ExecuteNonQuery(ResolveName(6588))
                DataAccess.ExecuteNonQuery(ResolveName(6592))
                DataAccess.ExecuteNonQuery(ResolveName(6596))
                DataAccess.ExecuteNonQuery(ResolveName(6600))
                DataAccess.ExecuteNonQuery(ResolveName(6604))
                DataAccess.ExecuteNonQuery(ResolveName(6608))
                DataAccess.ExecuteNonQuery(ResolveName(6612))
                DataAccess.ExecuteNonQuery(ResolveName(6616))
                DataAccess.ExecuteNonQuery(ResolveName(6620))
                DataAccess.ExecuteNonQuery(ResolveName(6624))
                DataAccess.ExecuteNonQuery(ResolveName(6628))
            End If

            ' Two statements under their own guard, run only if all three groups above completed
            ' without an exception.
            If DataAccess.GetIntScalar(ResolveName(6632), "") = 0 Then
                DataAccess.ExecuteNonQuery(ResolveName(6636))
                DataAccess.ExecuteNonQuery(ResolveName(6640))
            End If

            ' The last group of this Try mixes fixed statements with three counted loops. Each
            ' count is read only after the loop before it has run, so it reflects the database
            ' after that loop's statements.
            If DataAccess.GetIntScalar(ResolveName(6644), "") = 0 Then
                ' sSQL1 and sSQL2 are rebuilt on every pass even when the Select below uses
                ' neither of them. For iCtr1 = 3, both are built and then discarded.
                Dim sSQL1 As String = ""
                Dim sSQL2 As String = ""
                Dim iCtr1, iCtr2, iCtr3 As Integer
                ' The loop bound comes from the database. A count of 0 or less skips the loop, and
                ' rows beyond the hard-coded ranges below still get the two unconditional
                ' statements.
                Dim iCount1 As Integer = DataAccess.GetIntScalar(ResolveName(6648), "")
                For iCtr1 = 1 To iCount1
                    ' The pass number goes into each statement as plain digits between two
                    ' ResolveName pieces; on pass 12 both statements carry the text 12.
                    DataAccess.ExecuteNonQuery(ResolveName(6652) & CStr(iCtr1) & ResolveName(6656))
                    DataAccess.ExecuteNonQuery(ResolveName(6660) & CStr(iCtr1) & ResolveName(6664))
                    sSQL1 = ResolveName(6668) & CStr(iCtr1) & ResolveName(6672)
                    sSQL2 = ResolveName(6676) & CStr(iCtr1) & ResolveName(6680)
                    Select Case iCtr1
                        ' Only the listed row numbers get the extra statements. For example, iCtr1
                        ' = 14 runs both sSQL1 and sSQL2, iCtr1 = 31 runs only sSQL1, and iCtr1 =
                        ' 1 runs neither. Numbers above 78 fall in no Case and get only the two
                        ' statements at 428 and 429.
                        Case 2, 5, 8, 14 To 16, 20, 21, 23, 24, 27 To 30, 43 To 45, 55, 56, 61 To 78
                            DataAccess.ExecuteNonQuery(sSQL1)
                            DataAccess.ExecuteNonQuery(sSQL2)
                        ' The second list runs only sSQL1. No number appears in both lists: 46 to
                        ' 52 here sit between 43 to 45 and 55 in the first list, so each row
                        ' number takes at most one branch. Numbers in neither list, such as 1, 3,
                        ' 17 or 41, run only the two statements above.
                        Case 4, 7, 13, 18, 19, 31 To 40, 46 To 52, 60
                            DataAccess.ExecuteNonQuery(sSQL1)
                    End Select
                Next

                ' The second counted loop runs the same two statements on every pass, with the
                ' pass number inserted and no per-number branches. A count of 3 gives six
                ' statements, for passes 1, 2 and 3.
                Dim iCount2 As Integer = DataAccess.GetIntScalar(ResolveName(6684), "")
                For iCtr2 = 1 To iCount2
                    DataAccess.ExecuteNonQuery(ResolveName(6688) & CStr(iCtr2) & ResolveName(6692))
                    DataAccess.ExecuteNonQuery(ResolveName(6696) & CStr(iCtr2) & ResolveName(6700))
                Next

                ' The third loop is built like the second, with its own count query and statement
                ' pieces. A count of 0 runs nothing, and the group then ends without error.
                Dim iCount3 As Integer = DataAccess.GetIntScalar(ResolveName(6704), "")
                For iCtr3 = 1 To iCount3
                    DataAccess.ExecuteNonQuery(ResolveName(6708) & CStr(iCtr3) & ResolveName(6712))
                    DataAccess.ExecuteNonQuery(ResolveName(6716) & CStr(iCtr3) & ResolveName(6720))
                Next
            End If
        Catch exSQL As SqlClient.SqlException
            GlobalState.LogError(exSQL.Source & ResolveName(6724), exSQL.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source & ResolveName(6728), ex.Message, "")
        End Try

        Try
            ' Nine fixed statements under one guard, in their own Try, so a failure here does not
            ' affect the stages that follow.
            If DataAccess.GetIntScalar(ResolveName(6732), "") = 0 Then
                DataAccess.ExecuteNonQuery(ResolveName(6736))
                DataAccess.ExecuteNonQuery(ResolveName(6740))
                DataAccess.ExecuteNonQuery(ResolveName(6744))
                DataAccess.ExecuteNonQuery(ResolveName(6748))
                DataAccess.ExecuteNonQuery(ResolveName(6752))
                DataAccess.ExecuteNonQuery(ResolveName(6756))
                DataAccess.ExecuteNonQuery(ResolveName(6760))
                DataAccess.ExecuteNonQuery(ResolveName(6764))
                DataAccess.ExecuteNonQuery(ResolveName(6768))
            End If
        Catch exSQL As SqlClient.SqlException
            GlobalState.LogError(exSQL.Source & ResolveName(6772), exSQL.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source & ResolveName(6776), ex.Message, "")
        End Try

        Try
            ' The dictionary is refilled once, before the first of nine statements, so every
            ' statement in this stage receives the same start-date text and the same current-time
            ' text. The spliced-date stage near the end differs: it reads Now again for each
            ' statement.
            If DataAccess.GetIntScalar(ResolveName(6780), "") = 0 Then
                sSQL = ResolveName(6784)
                ' hshTable may still hold the two keys added at 221 and 222. Dictionary.Add throws
                ' ArgumentException on a duplicate key, so it must be emptied before refilling.
                hshTable.Clear()
                hshTable.Add(ResolveName(6788), RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False))
                hshTable.Add(ResolveName(6792), RegionalFormats.FormatDisplayDate(CStr(Now), False))
                ' The same two bound values are sent with every statement of this stage. Each
                ' statement must use only parameter names present in hshTable.
                DataAccess.ExecuteNonQueryWithParams(sSQL, hshTable)
                sSQL = ResolveName(6796)
                DataAccess.ExecuteNonQueryWithParams(sSQL, hshTable)
                sSQL = ResolveName(6800)
                DataAccess.ExecuteNonQueryWithParams(sSQL, hshTable)
                sSQL = ResolveName(6804)
                DataAccess.ExecuteNonQueryWithParams(sSQL, hshTable)
                sSQL = ResolveName(6808)
                DataAccess.ExecuteNonQueryWithParams(sSQL, hshTable)
                sSQL = ResolveName(6812)
                DataAccess.ExecuteNonQueryWithParams(sSQL, hshTable)
                sSQL = ResolveName(6816)
                DataAccess.ExecuteNonQueryWithParams(sSQL, hshTable)
                sSQL = ResolveName(6820)
                DataAccess.ExecuteNonQueryWithParams(sSQL, hshTable)
                sSQL = ResolveName(6824)
                DataAccess.ExecuteNonQueryWithParams(sSQL, hshTable)
            End If
        Catch exSQL As SqlClient.SqlException
            GlobalState.LogError(exSQL.Source & ResolveName(6828), exSQL.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source & ResolveName(6832), ex.Message, "")
        End Try

        Try
            ' A single statement under its own guard and Try.
            If DataAccess.GetIntScalar(ResolveName(6836), "") = 0 Then
                sSQL = ResolveName(6840)
                DataAccess.ExecuteNonQuery(sSQL)
            End If
        Catch exSQL As SqlClient.SqlException
            GlobalState.LogError(exSQL.Source & ResolveName(6844), exSQL.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source & ResolveName(6848), ex.Message, "")
        End Try

        Try
            ' Four statements in order under one guard.
            If DataAccess.GetIntScalar(ResolveName(6852), "") = 0 Then
                sSQL = ResolveName(6856)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(6860)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(6864)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(6868)
                DataAccess.ExecuteNonQuery(sSQL)
            End If
        Catch exSQL As SqlClient.SqlException
            GlobalState.LogError(exSQL.Source & ResolveName(6872), exSQL.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source & ResolveName(6876), ex.Message, "")
        End Try

        Try
            ' Twelve fixed statements under one guard.
            If DataAccess.GetIntScalar(ResolveName(6880), "") = 0 Then
                DataAccess.ExecuteNonQuery(ResolveName(6884))
                DataAccess.ExecuteNonQuery(ResolveName(6888))
                DataAccess.ExecuteNonQuery(ResolveName(6892))
                DataAccess.ExecuteNonQuery(ResolveName(6896))
                DataAccess.ExecuteNonQuery(ResolveName(6900))
                DataAccess.ExecuteNonQuery(ResolveName(6904))
                DataAccess.ExecuteNonQuery(ResolveName(6908))
                DataAccess.ExecuteNonQuery(ResolveName(6912))
                DataAccess.ExecuteNonQuery(ResolveName(6916))
                DataAccess.ExecuteNonQuery(ResolveName(6920))
                DataAccess.ExecuteNonQuery(ResolveName(6924))
                DataAccess.ExecuteNonQuery(ResolveName(6928))
            End If
        Catch exSQL As SqlClient.SqlException
            GlobalState.LogError(exSQL.Source & ResolveName(6932), exSQL.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source & ResolveName(6936), ex.Message, "")
        End Try

        Try
            ' After its guard, this stage runs mostly fixed statements, but several are built from
            ' GlobalState.DataFolderPath, CloudClientId and RegistryKeyPath, and some pairs choose
            ' different text by AppSettings.IsReadOnly. One branch of each pair runs at the same
            ' point in the sequence, so the order of the surrounding statements is the same in
            ' both modes. The first ninety-six statements are fixed.
            If DataAccess.GetIntScalar(ResolveName(6940), "") = 0 Then
                DataAccess.ExecuteNonQuery(ResolveName(6944))
                DataAccess.ExecuteNonQuery(ResolveName(6948))
                DataAccess.ExecuteNonQuery(ResolveName(6952))
                DataAccess.ExecuteNonQuery(ResolveName(6956))
                DataAccess.ExecuteNonQuery(ResolveName(6960))
                DataAccess.ExecuteNonQuery(ResolveName(6964))
                DataAccess.ExecuteNonQuery(ResolveName(6968))
                DataAccess.ExecuteNonQuery(ResolveName(6972))
                DataAccess.ExecuteNonQuery(ResolveName(6976))
                DataAccess.ExecuteNonQuery(ResolveName(6980))
                DataAccess.ExecuteNonQuery(ResolveName(6984))
                DataAccess.ExecuteNonQuery(ResolveName(6988))
                DataAccess.ExecuteNonQuery(ResolveName(6992))
                DataAccess.ExecuteNonQuery(ResolveName(6996))
                DataAccess.ExecuteNonQuery(ResolveName(7000))
                DataAccess.ExecuteNonQuery(ResolveName(7004))
                DataAccess.ExecuteNonQuery(ResolveName(7008))
                DataAccess.ExecuteNonQuery(ResolveName(7012))
                DataAccess.ExecuteNonQuery(ResolveName(7016))
                DataAccess.ExecuteNonQuery(ResolveName(7020))
                DataAccess.ExecuteNonQuery(ResolveName(7024))
                DataAccess.ExecuteNonQuery(ResolveName(7028))
                DataAccess.ExecuteNonQuery(ResolveName(7032))
                DataAccess.ExecuteNonQuery(ResolveName(7036))
                DataAccess.ExecuteNonQuery(ResolveName(7040))
                DataAccess.ExecuteNonQuery(ResolveName(7044))
                DataAccess.ExecuteNonQuery(ResolveName(7048))
                DataAccess.ExecuteNonQuery(ResolveName(7052))
                DataAccess.ExecuteNonQuery(ResolveName(7056))
                DataAccess.ExecuteNonQuery(ResolveName(7060))
                DataAccess.ExecuteNonQuery(ResolveName(7064))
                DataAccess.ExecuteNonQuery(ResolveName(7068))
                DataAccess.ExecuteNonQuery(ResolveName(7072))
                DataAccess.ExecuteNonQuery(ResolveName(7076))
                DataAccess.ExecuteNonQuery(ResolveName(7080))
                DataAccess.ExecuteNonQuery(ResolveName(7084))
                DataAccess.ExecuteNonQuery(ResolveName(7088))
                DataAccess.ExecuteNonQuery(ResolveName(7092))
                DataAccess.ExecuteNonQuery(ResolveName(7096))
                DataAccess.ExecuteNonQuery(ResolveName(7100))
                DataAccess.ExecuteNonQuery(ResolveName(7104))
                DataAccess.ExecuteNonQuery(ResolveName(7108))
                DataAccess.ExecuteNonQuery(ResolveName(7112))
                DataAccess.ExecuteNonQuery(ResolveName(7116))
                DataAccess.ExecuteNonQuery(ResolveName(7120))
                DataAccess.ExecuteNonQuery(ResolveName(7124))
                DataAccess.ExecuteNonQuery(ResolveName(7128))
                DataAccess.ExecuteNonQuery(ResolveName(7132))
                DataAccess.ExecuteNonQuery(ResolveName(7136))
                DataAccess.ExecuteNonQuery(ResolveName(7140))
                DataAccess.ExecuteNonQuery(ResolveName(7144))
                DataAccess.ExecuteNonQuery(ResolveName(7148))
                DataAccess.ExecuteNonQuery(ResolveName(7152))
                DataAccess.ExecuteNonQuery(ResolveName(7156))
                DataAccess.ExecuteNonQuery(ResolveName(7160))
                DataAccess.ExecuteNonQuery(ResolveName(7164))
                DataAccess.ExecuteNonQuery(ResolveName(7168))
                DataAccess.ExecuteNonQuery(ResolveName(7172))
                DataAccess.ExecuteNonQuery(ResolveName(7176))
                DataAccess.ExecuteNonQuery(ResolveName(7180))
                DataAccess.ExecuteNonQuery(ResolveName(7184))
                ' Still among the first fixed statements. An exception above this point leaves the
                ' folder, path, registry and year statements further down unrun for this call.
                DataAccess.ExecuteNonQuery(ResolveName(7188))
                DataAccess.ExecuteNonQuery(ResolveName(7192))
                DataAccess.ExecuteNonQuery(ResolveName(7196))
                DataAccess.ExecuteNonQuery(ResolveName(7200))
                DataAccess.ExecuteNonQuery(ResolveName(7204))
                DataAccess.ExecuteNonQuery(ResolveName(7208))
                DataAccess.ExecuteNonQuery(ResolveName(7212))
                DataAccess.ExecuteNonQuery(ResolveName(7216))
                DataAccess.ExecuteNonQuery(ResolveName(7220))
                DataAccess.ExecuteNonQuery(ResolveName(7224))
                DataAccess.ExecuteNonQuery(ResolveName(7228))
                DataAccess.ExecuteNonQuery(ResolveName(7232))
                DataAccess.ExecuteNonQuery(ResolveName(7236))
                DataAccess.ExecuteNonQuery(ResolveName(7240))
                DataAccess.ExecuteNonQuery(ResolveName(7244))
                DataAccess.ExecuteNonQuery(ResolveName(7248))
                DataAccess.ExecuteNonQuery(ResolveName(7252))
                DataAccess.ExecuteNonQuery(ResolveName(7256))
                DataAccess.ExecuteNonQuery(ResolveName(7260))
                DataAccess.ExecuteNonQuery(ResolveName(7264))
                DataAccess.ExecuteNonQuery(ResolveName(7268))
                DataAccess.ExecuteNonQuery(ResolveName(7272))
                DataAccess.ExecuteNonQuery(ResolveName(7276))
                DataAccess.ExecuteNonQuery(ResolveName(7280))
                DataAccess.ExecuteNonQuery(ResolveName(7284))
                DataAccess.ExecuteNonQuery(ResolveName(7288))
                DataAccess.ExecuteNonQuery(ResolveName(7292))
                DataAccess.ExecuteNonQuery(ResolveName(7296))
                DataAccess.ExecuteNonQuery(ResolveName(7300))
                DataAccess.ExecuteNonQuery(ResolveName(7304))
                DataAccess.ExecuteNonQuery(ResolveName(7308))
                DataAccess.ExecuteNonQuery(ResolveName(7312))
                DataAccess.ExecuteNonQuery(ResolveName(7316))
                DataAccess.ExecuteNonQuery(ResolveName(7320))
                DataAccess.ExecuteNonQuery(ResolveName(7324))
                If AppSettings.IsReadOnly Then
                    ' Single quotes are doubled because the path and client ID are placed inside
                    ' SQL string literals. A quote left single would end the literal early. The
                    ' read-only branch also stores CloudClientId.
                    DataAccess.ExecuteNonQuery(ResolveName(7328) & Replace(GlobalState.DataFolderPath, "'", "''") & ResolveName(7332) & Replace(GlobalState.CloudClientId, "'", "''") & ResolveName(7336))
                Else
                    ' Outside read-only mode, only the data folder path is spliced in;
                    ' CloudClientId is not used by this statement.
                    DataAccess.ExecuteNonQuery(ResolveName(7340) & Replace(GlobalState.DataFolderPath, "'", "''") & ResolveName(7344))
                End If
                DataAccess.ExecuteNonQuery(ResolveName(7348))
                ' The current year is inserted as plain digits; for example 2024 becomes the text
                ' 2024.
                DataAccess.ExecuteNonQuery(ResolveName(7352) & CStr(Now.Year) & ResolveName(7356))
                DataAccess.ExecuteNonQuery(ResolveName(7360))
                DataAccess.ExecuteNonQuery(ResolveName(7364))
                ' Same quote doubling as at 655, applied to the registry path.
                DataAccess.ExecuteNonQuery(ResolveName(7368) & Replace(GlobalState.RegistryKeyPath, "'", "''") & ResolveName(7372))
                DataAccess.ExecuteNonQuery(ResolveName(7376))
                DataAccess.ExecuteNonQuery(ResolveName(7380))
                DataAccess.ExecuteNonQuery(ResolveName(7384))
                ' A second read-only/regular pair of the same shape as the first: the read-only
                ' text takes the folder and the client ID, the regular text only the folder.
                If AppSettings.IsReadOnly Then
                    DataAccess.ExecuteNonQuery(ResolveName(7388) & Replace(GlobalState.DataFolderPath, "'", "''") & ResolveName(7392) & Replace(GlobalState.CloudClientId, "'", "''") & ResolveName(7396))
                Else
                    DataAccess.ExecuteNonQuery(ResolveName(7400) & Replace(GlobalState.DataFolderPath, "'", "''") & ResolveName(7404))
                End If
                DataAccess.ExecuteNonQuery(ResolveName(7408))
                DataAccess.ExecuteNonQuery(ResolveName(7412))
                DataAccess.ExecuteNonQuery(ResolveName(7416))
                DataAccess.ExecuteNonQuery(ResolveName(7420))
                DataAccess.ExecuteNonQuery(ResolveName(7424))
                DataAccess.ExecuteNonQuery(ResolveName(7428))
                DataAccess.ExecuteNonQuery(ResolveName(7432))
                DataAccess.ExecuteNonQuery(ResolveName(7436))
                DataAccess.ExecuteNonQuery(ResolveName(7440))
                DataAccess.ExecuteNonQuery(ResolveName(7444))
                DataAccess.ExecuteNonQuery(ResolveName(7448))
                DataAccess.ExecuteNonQuery(ResolveName(7452))
                DataAccess.ExecuteNonQuery(ResolveName(7456))
                DataAccess.ExecuteNonQuery(ResolveName(7460))
                DataAccess.ExecuteNonQuery(ResolveName(7464))
                DataAccess.ExecuteNonQuery(ResolveName(7468))
                DataAccess.ExecuteNonQuery(ResolveName(7472))
                DataAccess.ExecuteNonQuery(ResolveName(7476))
                DataAccess.ExecuteNonQuery(ResolveName(7480))
                DataAccess.ExecuteNonQuery(ResolveName(7484))
                DataAccess.ExecuteNonQuery(ResolveName(7488))
                DataAccess.ExecuteNonQuery(ResolveName(7492))
                ' In read-only mode each cloud client gets its own data folder under
                ' DataFolderPath; otherwise a single fixed subfolder is used.
                Dim sDataPath As String
                If AppSettings.IsReadOnly Then
                    ' In read-only mode the client ID is joined onto the folder path with a
                    ' ResolveName separator and no further checking. If CloudClientId holds
                    ' characters that are not allowed in a folder name, CreateDirectory throws and
                    ' the rest of the stage is skipped.
                    sDataPath = GlobalState.DataFolderPath & ResolveName(7496) & GlobalState.CloudClientId
                Else
                    sDataPath = GlobalState.DataFolderPath & ResolveName(7500)
                End If
                ' The folder must exist before its path is recorded at 703. CreateDirectory also
                ' creates missing parent folders. If creation fails, the exception skips the rest
                ' of this stage.
                If Not FileIO.FileSystem.DirectoryExists(sDataPath) Then
                    FileIO.FileSystem.CreateDirectory(sDataPath)
                End If
                ' The recorded path is the same sDataPath that was checked or created above.
                ' Single quotes are doubled only in the SQL text; the folder on disk keeps the
                ' quotes as they are.
                DataAccess.ExecuteNonQuery(ResolveName(7504) & Replace(sDataPath, "'", "''") & ResolveName(7508))
                ' In this pair the read-only branch records the base DataFolderPath, while the
                ' regular branch runs fixed text with no path at all.
                If AppSettings.IsReadOnly Then
                    DataAccess.ExecuteNonQuery(ResolveName(7512) & Replace(GlobalState.DataFolderPath, "'", "''") & ResolveName(7516))
                Else
                    DataAccess.ExecuteNonQuery(ResolveName(7520))
                End If
                DataAccess.ExecuteNonQuery(ResolveName(7524))
                DataAccess.ExecuteNonQuery(ResolveName(7528))
                ' A third pair with the same shape as the first two: folder and client ID in
                ' read-only mode, folder only otherwise.
                If AppSettings.IsReadOnly Then
                    DataAccess.ExecuteNonQuery(ResolveName(7532) & Replace(GlobalState.DataFolderPath, "'", "''") & ResolveName(7536) & Replace(GlobalState.CloudClientId, "'", "''") & ResolveName(7540))
                Else
                    DataAccess.ExecuteNonQuery(ResolveName(7544) & Replace(GlobalState.DataFolderPath, "'", "''") & ResolveName(7548))
                End If
                DataAccess.ExecuteNonQuery(ResolveName(7552))
                DataAccess.ExecuteNonQuery(ResolveName(7556))
                DataAccess.ExecuteNonQuery(ResolveName(7560))
                DataAccess.ExecuteNonQuery(ResolveName(7564))
                DataAccess.ExecuteNonQuery(ResolveName(7568))
                DataAccess.ExecuteNonQuery(ResolveName(7572))
                DataAccess.ExecuteNonQuery(ResolveName(7576))
                DataAccess.ExecuteNonQuery(ResolveName(7580))
                DataAccess.ExecuteNonQuery(ResolveName(7584))
                DataAccess.ExecuteNonQuery(ResolveName(7588))
                DataAccess.ExecuteNonQuery(ResolveName(7592))
                DataAccess.ExecuteNonQuery(ResolveName(7596))
                DataAccess.ExecuteNonQuery(ResolveName(7600))
                DataAccess.ExecuteNonQuery(ResolveName(7604))
                DataAccess.ExecuteNonQuery(ResolveName(7608))
                DataAccess.ExecuteNonQuery(ResolveName(7612))
                DataAccess.ExecuteNonQuery(ResolveName(7616))
                DataAccess.ExecuteNonQuery(ResolveName(7620))
                DataAccess.ExecuteNonQuery(ResolveName(7624))
                DataAccess.ExecuteNonQuery(ResolveName(7628))
                DataAccess.ExecuteNonQuery(ResolveName(7632))
                DataAccess.ExecuteNonQuery(ResolveName(7636))
                DataAccess.ExecuteNonQuery(ResolveName(7640))
                DataAccess.ExecuteNonQuery(ResolveName(7644))
                DataAccess.ExecuteNonQuery(ResolveName(7648))
                DataAccess.ExecuteNonQuery(ResolveName(7652))
                DataAccess.ExecuteNonQuery(ResolveName(7656))
                DataAccess.ExecuteNonQuery(ResolveName(7660))
                DataAccess.ExecuteNonQuery(ResolveName(7664))
                DataAccess.ExecuteNonQuery(ResolveName(7668))
                DataAccess.ExecuteNonQuery(ResolveName(7672))
                DataAccess.ExecuteNonQuery(ResolveName(7676))
                ' The fixed statements continue. None of these reads AppSettings.IsReadOnly, so
                ' both modes run them in the same order.
                DataAccess.ExecuteNonQuery(ResolveName(7680))
                DataAccess.ExecuteNonQuery(ResolveName(7684))
                DataAccess.ExecuteNonQuery(ResolveName(7688))
                DataAccess.ExecuteNonQuery(ResolveName(7692))
                DataAccess.ExecuteNonQuery(ResolveName(7696))
                DataAccess.ExecuteNonQuery(ResolveName(7700))
                DataAccess.ExecuteNonQuery(ResolveName(7704))
                DataAccess.ExecuteNonQuery(ResolveName(7708))
                DataAccess.ExecuteNonQuery(ResolveName(7712))
                DataAccess.ExecuteNonQuery(ResolveName(7716))
                DataAccess.ExecuteNonQuery(ResolveName(7720))
                DataAccess.ExecuteNonQuery(ResolveName(7724))
                DataAccess.ExecuteNonQuery(ResolveName(7728))
                DataAccess.ExecuteNonQuery(ResolveName(7732))
                DataAccess.ExecuteNonQuery(ResolveName(7736))
                DataAccess.ExecuteNonQuery(ResolveName(7740))
                DataAccess.ExecuteNonQuery(ResolveName(7744))
                DataAccess.ExecuteNonQuery(ResolveName(7748))
                DataAccess.ExecuteNonQuery(ResolveName(7752))
                DataAccess.ExecuteNonQuery(ResolveName(7756))
                DataAccess.ExecuteNonQuery(ResolveName(7760))
                DataAccess.ExecuteNonQuery(ResolveName(7764))
                DataAccess.ExecuteNonQuery(ResolveName(7768))
                DataAccess.ExecuteNonQuery(ResolveName(7772))
                DataAccess.ExecuteNonQuery(ResolveName(7776))
                DataAccess.ExecuteNonQuery(ResolveName(7780))
                DataAccess.ExecuteNonQuery(ResolveName(7784))
                DataAccess.ExecuteNonQuery(ResolveName(7788))
                DataAccess.ExecuteNonQuery(ResolveName(7792))
                DataAccess.ExecuteNonQuery(ResolveName(7796))
                DataAccess.ExecuteNonQuery(ResolveName(7800))
                ' In this pair only the read-only branch is built from runtime values; the regular
                ' branch is fixed text.
                If AppSettings.IsReadOnly Then
                    DataAccess.ExecuteNonQuery(ResolveName(7804) & Replace(GlobalState.DataFolderPath, "'", "''") & ResolveName(7808) & Replace(GlobalState.CloudClientId, "'", "''") & ResolveName(7812))
                Else
                    DataAccess.ExecuteNonQuery(ResolveName(7816))
                End If
                DataAccess.ExecuteNonQuery(ResolveName(7820))
                DataAccess.ExecuteNonQuery(ResolveName(7824))
                DataAccess.ExecuteNonQuery(ResolveName(7828))
                DataAccess.ExecuteNonQuery(ResolveName(7832))
                DataAccess.ExecuteNonQuery(ResolveName(7836))
                DataAccess.ExecuteNonQuery(ResolveName(7840))
                DataAccess.ExecuteNonQuery(ResolveName(7844))
                DataAccess.ExecuteNonQuery(ResolveName(7848))
                DataAccess.ExecuteNonQuery(ResolveName(7852))
                DataAccess.ExecuteNonQuery(ResolveName(7856))
                DataAccess.ExecuteNonQuery(ResolveName(7860))
                DataAccess.ExecuteNonQuery(ResolveName(7864))
                DataAccess.ExecuteNonQuery(ResolveName(7868))
                ' Both branches of this last pair are fixed texts, so the mode alone decides which
                ' statement runs.
                If AppSettings.IsReadOnly Then
                    DataAccess.ExecuteNonQuery(ResolveName(7872))
                Else
                    DataAccess.ExecuteNonQuery(ResolveName(7876))
                End If
                DataAccess.ExecuteNonQuery(ResolveName(7880))
                DataAccess.ExecuteNonQuery(ResolveName(7884))
                DataAccess.ExecuteNonQuery(ResolveName(7888))
                DataAccess.ExecuteNonQuery(ResolveName(7892))
                DataAccess.ExecuteNonQuery(ResolveName(7896))
                DataAccess.ExecuteNonQuery(ResolveName(7900))
                DataAccess.ExecuteNonQuery(ResolveName(7904))
                DataAccess.ExecuteNonQuery(ResolveName(7908))
                DataAccess.ExecuteNonQuery(ResolveName(7912))
                DataAccess.ExecuteNonQuery(ResolveName(7916))
                DataAccess.ExecuteNonQuery(ResolveName(7920))
                DataAccess.ExecuteNonQuery(ResolveName(7924))
                DataAccess.ExecuteNonQuery(ResolveName(7928))
                DataAccess.ExecuteNonQuery(ResolveName(7932))
                DataAccess.ExecuteNonQuery(ResolveName(7936))
                DataAccess.ExecuteNonQuery(ResolveName(7940))
                DataAccess.ExecuteNonQuery(ResolveName(7944))
                DataAccess.ExecuteNonQuery(ResolveName(7948))
                DataAccess.ExecuteNonQuery(ResolveName(7952))
                DataAccess.ExecuteNonQuery(ResolveName(7956))
                DataAccess.ExecuteNonQuery(ResolveName(7960))
                DataAccess.ExecuteNonQuery(ResolveName(7964))
                DataAccess.ExecuteNonQuery(ResolveName(7968))
                DataAccess.ExecuteNonQuery(ResolveName(7972))
                DataAccess.ExecuteNonQuery(ResolveName(7976))
                DataAccess.ExecuteNonQuery(ResolveName(7980))
                ' These closing statements run only after the folder was created and its path
                ' recorded. On a run where CreateDirectory failed, none of them execute.
                DataAccess.ExecuteNonQuery(ResolveName(7984))
                DataAccess.ExecuteNonQuery(ResolveName(7988))
                DataAccess.ExecuteNonQuery(ResolveName(7992))
                DataAccess.ExecuteNonQuery(ResolveName(7996))
                DataAccess.ExecuteNonQuery(ResolveName(8000))
                DataAccess.ExecuteNonQuery(ResolveName(8004))
                DataAccess.ExecuteNonQuery(ResolveName(8008))
                DataAccess.ExecuteNonQuery(ResolveName(8012))
                DataAccess.ExecuteNonQuery(ResolveName(8016))
                DataAccess.ExecuteNonQuery(ResolveName(8020))
                DataAccess.ExecuteNonQuery(ResolveName(8024))
                DataAccess.ExecuteNonQuery(ResolveName(8028))
                DataAccess.ExecuteNonQuery(ResolveName(8032))
                DataAccess.ExecuteNonQuery(ResolveName(8036))
                DataAccess.ExecuteNonQuery(ResolveName(8040))
                DataAccess.ExecuteNonQuery(ResolveName(8044))
                DataAccess.ExecuteNonQuery(ResolveName(8048))
                DataAccess.ExecuteNonQuery(ResolveName(8052))
                DataAccess.ExecuteNonQuery(ResolveName(8056))
                DataAccess.ExecuteNonQuery(ResolveName(8060))
            End If
        Catch exSQL As SqlClient.SqlException
            GlobalState.LogError(exSQL.Source & ResolveName(8064), exSQL.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source & ResolveName(8068), ex.Message, "")
        End Try

        Try
            ' SeedDefaultRecords works on GlobalState.DatabaseCommand directly rather than through
            ' DataAccess. After this stage the shared command still holds the last slot's three
            ' parameters until something clears them.
            If DataAccess.GetIntScalar(ResolveName(8072), "") = 0 Then
                Dim iPayCode As Integer
                ' Pay codes 1 to 15 are passed in order. SeedDefaultRecords catches its own
                ' exceptions, so a failing code does not stop the loop, and codes 9, 10 and 11
                ' write nothing.
                For iPayCode = 1 To 15
                    SeedDefaultRecords(iPayCode)
                Next
            End If
        Catch exSQL As SqlClient.SqlException
            GlobalState.LogError(exSQL.Source & ResolveName(8076), exSQL.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source & ResolveName(8080), ex.Message, "")
        End Try

        Try
            ' Thirty-two fixed statements under one guard.
            If DataAccess.GetIntScalar(ResolveName(8084), "") = 0 Then
                DataAccess.ExecuteNonQuery(ResolveName(8088))
                DataAccess.ExecuteNonQuery(ResolveName(8092))
                DataAccess.ExecuteNonQuery(ResolveName(8096))
                DataAccess.ExecuteNonQuery(ResolveName(8100))
                DataAccess.ExecuteNonQuery(ResolveName(8104))
                DataAccess.ExecuteNonQuery(ResolveName(8108))
                DataAccess.ExecuteNonQuery(ResolveName(8112))
                DataAccess.ExecuteNonQuery(ResolveName(8116))
                DataAccess.ExecuteNonQuery(ResolveName(8120))
                DataAccess.ExecuteNonQuery(ResolveName(8124))
                DataAccess.ExecuteNonQuery(ResolveName(8128))
                DataAccess.ExecuteNonQuery(ResolveName(8132))
                DataAccess.ExecuteNonQuery(ResolveName(8136))
                DataAccess.ExecuteNonQuery(ResolveName(8140))
                DataAccess.ExecuteNonQuery(ResolveName(8144))
                DataAccess.ExecuteNonQuery(ResolveName(8148))
                DataAccess.ExecuteNonQuery(ResolveName(8152))
                DataAccess.ExecuteNonQuery(ResolveName(8156))
                DataAccess.ExecuteNonQuery(ResolveName(8160))
                DataAccess.ExecuteNonQuery(ResolveName(8164))
                DataAccess.ExecuteNonQuery(ResolveName(8168))
                DataAccess.ExecuteNonQuery(ResolveName(8172))
                DataAccess.ExecuteNonQuery(ResolveName(8176))
                DataAccess.ExecuteNonQuery(ResolveName(8180))
                DataAccess.ExecuteNonQuery(ResolveName(8184))
                DataAccess.ExecuteNonQuery(ResolveName(8188))
                DataAccess.ExecuteNonQuery(ResolveName(8192))
                DataAccess.ExecuteNonQuery(ResolveName(8196))
                DataAccess.ExecuteNonQuery(ResolveName(8200))
                DataAccess.ExecuteNonQuery(ResolveName(8204))
                DataAccess.ExecuteNonQuery(ResolveName(8208))
                DataAccess.ExecuteNonQuery(ResolveName(8212))
            End If
        Catch exSQL As SqlClient.SqlException
            GlobalState.LogError(exSQL.Source & ResolveName(8216), exSQL.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source & ResolveName(8220), ex.Message, "")
        End Try

        Try
            ' Four fixed statements under one guard.
            If DataAccess.GetIntScalar(ResolveName(8224), "") = 0 Then
                DataAccess.ExecuteNonQuery(ResolveName(8228))
                DataAccess.ExecuteNonQuery(ResolveName(8232))
                DataAccess.ExecuteNonQuery(ResolveName(8236))
                DataAccess.ExecuteNonQuery(ResolveName(8240))
            End If
        Catch exSQL As SqlClient.SqlException
            GlobalState.LogError(exSQL.Source & ResolveName(8244), exSQL.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source & ResolveName(8248), ex.Message, "")
        End Try

        Try
            ' Two hundred and forty fixed statements under a single guard check. The guard is not
            ' re-read partway through, so all of them belong to one decision.
            If DataAccess.GetIntScalar(ResolveName(8252), "") = 0 Then
                DataAccess.ExecuteNonQuery(ResolveName(8256))
                DataAccess.ExecuteNonQuery(ResolveName(8260))
                DataAccess.ExecuteNonQuery(ResolveName(8264))
                DataAccess.ExecuteNonQuery(ResolveName(8268))
                DataAccess.ExecuteNonQuery(ResolveName(8272))
                DataAccess.ExecuteNonQuery(ResolveName(8276))
                DataAccess.ExecuteNonQuery(ResolveName(8280))
                DataAccess.ExecuteNonQuery(ResolveName(8284))
                DataAccess.ExecuteNonQuery(ResolveName(8288))
                DataAccess.ExecuteNonQuery(ResolveName(8292))
                DataAccess.ExecuteNonQuery(ResolveName(8296))
                DataAccess.ExecuteNonQuery(ResolveName(8300))
                DataAccess.ExecuteNonQuery(ResolveName(8304))
                DataAccess.ExecuteNonQuery(ResolveName(8308))
                DataAccess.ExecuteNonQuery(ResolveName(8312))
                DataAccess.ExecuteNonQuery(ResolveName(8316))
                DataAccess.ExecuteNonQuery(ResolveName(8320))
                DataAccess.ExecuteNonQuery(ResolveName(8324))
                DataAccess.ExecuteNonQuery(ResolveName(8328))
                DataAccess.ExecuteNonQuery(ResolveName(8332))
                DataAccess.ExecuteNonQuery(ResolveName(8336))
                DataAccess.ExecuteNonQuery(ResolveName(8340))
                DataAccess.ExecuteNonQuery(ResolveName(8344))
                DataAccess.ExecuteNonQuery(ResolveName(8348))
                DataAccess.ExecuteNonQuery(ResolveName(8352))
                DataAccess.ExecuteNonQuery(ResolveName(8356))
                DataAccess.ExecuteNonQuery(ResolveName(8360))
                DataAccess.ExecuteNonQuery(ResolveName(8364))
                DataAccess.ExecuteNonQuery(ResolveName(8368))
                DataAccess.ExecuteNonQuery(ResolveName(8372))
                DataAccess.ExecuteNonQuery(ResolveName(8376))
                DataAccess.ExecuteNonQuery(ResolveName(8380))
                DataAccess.ExecuteNonQuery(ResolveName(8384))
                DataAccess.ExecuteNonQuery(ResolveName(8388))
                DataAccess.ExecuteNonQuery(ResolveName(8392))
                DataAccess.ExecuteNonQuery(ResolveName(8396))
                DataAccess.ExecuteNonQuery(ResolveName(8400))
                DataAccess.ExecuteNonQuery(ResolveName(8404))
                DataAccess.ExecuteNonQuery(ResolveName(8408))
                DataAccess.ExecuteNonQuery(ResolveName(8412))
                DataAccess.ExecuteNonQuery(ResolveName(8416))
                DataAccess.ExecuteNonQuery(ResolveName(8420))
                DataAccess.ExecuteNonQuery(ResolveName(8424))
                DataAccess.ExecuteNonQuery(ResolveName(8428))
                DataAccess.ExecuteNonQuery(ResolveName(8432))
                DataAccess.ExecuteNonQuery(ResolveName(8436))
                DataAccess.ExecuteNonQuery(ResolveName(8440))
                DataAccess.ExecuteNonQuery(ResolveName(8444))
                DataAccess.ExecuteNonQuery(ResolveName(8448))
                DataAccess.ExecuteNonQuery(ResolveName(8452))
                DataAccess.ExecuteNonQuery(ResolveName(8456))
                DataAccess.ExecuteNonQuery(ResolveName(8460))
                DataAccess.ExecuteNonQuery(ResolveName(8464))
                DataAccess.ExecuteNonQuery(ResolveName(8468))
                DataAccess.ExecuteNonQuery(ResolveName(8472))
                DataAccess.ExecuteNonQuery(ResolveName(8476))
                DataAccess.ExecuteNonQuery(ResolveName(8480))
                DataAccess.ExecuteNonQuery(ResolveName(8484))
                DataAccess.ExecuteNonQuery(ResolveName(8488))
                DataAccess.ExecuteNonQuery(ResolveName(8492))
                DataAccess.ExecuteNonQuery(ResolveName(8496))
                DataAccess.ExecuteNonQuery(ResolveName(8500))
                DataAccess.ExecuteNonQuery(ResolveName(8504))
                DataAccess.ExecuteNonQuery(ResolveName(8508))
                DataAccess.ExecuteNonQuery(ResolveName(8512))
                DataAccess.ExecuteNonQuery(ResolveName(8516))
                DataAccess.ExecuteNonQuery(ResolveName(8520))
                DataAccess.ExecuteNonQuery(ResolveName(8524))
                DataAccess.ExecuteNonQuery(ResolveName(8528))
                DataAccess.ExecuteNonQuery(ResolveName(8532))
                DataAccess.ExecuteNonQuery(ResolveName(8536))
                DataAccess.ExecuteNonQuery(ResolveName(8540))
                DataAccess.ExecuteNonQuery(ResolveName(8544))
                DataAccess.ExecuteNonQuery(ResolveName(8548))
                DataAccess.ExecuteNonQuery(ResolveName(8552))
                DataAccess.ExecuteNonQuery(ResolveName(8556))
                DataAccess.ExecuteNonQuery(ResolveName(8560))
                DataAccess.ExecuteNonQuery(ResolveName(8564))
                DataAccess.ExecuteNonQuery(ResolveName(8568))
                DataAccess.ExecuteNonQuery(ResolveName(8572))
                DataAccess.ExecuteNonQuery(ResolveName(8576))
                ' Any exception raised above this point skips from here to the end of the stage.
                ' The remaining statements wait for a call on which the guard again counts 0.
                DataAccess.ExecuteNonQuery(ResolveName(8580))
                DataAccess.ExecuteNonQuery(ResolveName(8584))
                DataAccess.ExecuteNonQuery(ResolveName(8588))
                DataAccess.ExecuteNonQuery(ResolveName(8592))
                DataAccess.ExecuteNonQuery(ResolveName(8596))
                DataAccess.ExecuteNonQuery(ResolveName(8600))
                DataAccess.ExecuteNonQuery(ResolveName(8604))
                DataAccess.ExecuteNonQuery(ResolveName(8608))
                DataAccess.ExecuteNonQuery(ResolveName(8612))
                DataAccess.ExecuteNonQuery(ResolveName(8616))
                DataAccess.ExecuteNonQuery(ResolveName(8620))
                DataAccess.ExecuteNonQuery(ResolveName(8624))
                DataAccess.ExecuteNonQuery(ResolveName(8628))
                DataAccess.ExecuteNonQuery(ResolveName(8632))
                DataAccess.ExecuteNonQuery(ResolveName(8636))
                DataAccess.ExecuteNonQuery(ResolveName(8640))
                DataAccess.ExecuteNonQuery(ResolveName(8644))
                DataAccess.ExecuteNonQuery(ResolveName(8648))
                DataAccess.ExecuteNonQuery(ResolveName(8652))
                DataAccess.ExecuteNonQuery(ResolveName(8656))
                DataAccess.ExecuteNonQuery(ResolveName(8660))
                DataAccess.ExecuteNonQuery(ResolveName(8664))
                DataAccess.ExecuteNonQuery(ResolveName(8668))
                DataAccess.ExecuteNonQuery(ResolveName(8672))
                DataAccess.ExecuteNonQuery(ResolveName(8676))
                DataAccess.ExecuteNonQuery(ResolveName(8680))
                DataAccess.ExecuteNonQuery(ResolveName(8684))
                DataAccess.ExecuteNonQuery(ResolveName(8688))
                DataAccess.ExecuteNonQuery(ResolveName(8692))
                DataAccess.ExecuteNonQuery(ResolveName(8696))
                DataAccess.ExecuteNonQuery(ResolveName(8700))
                DataAccess.ExecuteNonQuery(ResolveName(8704))
                DataAccess.ExecuteNonQuery(ResolveName(8708))
                DataAccess.ExecuteNonQuery(ResolveName(8712))
                DataAccess.ExecuteNonQuery(ResolveName(8716))
                DataAccess.ExecuteNonQuery(ResolveName(8720))
                DataAccess.ExecuteNonQuery(ResolveName(8724))
                DataAccess.ExecuteNonQuery(ResolveName(8728))
                DataAccess.ExecuteNonQuery(ResolveName(8732))
                DataAccess.ExecuteNonQuery(ResolveName(8736))
                DataAccess.ExecuteNonQuery(ResolveName(8740))
                DataAccess.ExecuteNonQuery(ResolveName(8744))
                DataAccess.ExecuteNonQuery(ResolveName(8748))
                DataAccess.ExecuteNonQuery(ResolveName(8752))
                DataAccess.ExecuteNonQuery(ResolveName(8756))
                DataAccess.ExecuteNonQuery(ResolveName(8760))
                DataAccess.ExecuteNonQuery(ResolveName(8764))
                DataAccess.ExecuteNonQuery(ResolveName(8768))
                DataAccess.ExecuteNonQuery(ResolveName(8772))
                DataAccess.ExecuteNonQuery(ResolveName(8776))
                DataAccess.ExecuteNonQuery(ResolveName(8780))
                DataAccess.ExecuteNonQuery(ResolveName(8784))
                DataAccess.ExecuteNonQuery(ResolveName(8788))
                DataAccess.ExecuteNonQuery(ResolveName(8792))
                DataAccess.ExecuteNonQuery(ResolveName(8796))
                DataAccess.ExecuteNonQuery(ResolveName(8800))
                DataAccess.ExecuteNonQuery(ResolveName(8804))
                DataAccess.ExecuteNonQuery(ResolveName(8808))
                DataAccess.ExecuteNonQuery(ResolveName(8812))
                DataAccess.ExecuteNonQuery(ResolveName(8816))
                DataAccess.ExecuteNonQuery(ResolveName(8820))
                DataAccess.ExecuteNonQuery(ResolveName(8824))
                DataAccess.ExecuteNonQuery(ResolveName(8828))
                DataAccess.ExecuteNonQuery(ResolveName(8832))
                DataAccess.ExecuteNonQuery(ResolveName(8836))
                DataAccess.ExecuteNonQuery(ResolveName(8840))
                DataAccess.ExecuteNonQuery(ResolveName(8844))
                DataAccess.ExecuteNonQuery(ResolveName(8848))
                DataAccess.ExecuteNonQuery(ResolveName(8852))
                DataAccess.ExecuteNonQuery(ResolveName(8856))
                DataAccess.ExecuteNonQuery(ResolveName(8860))
                DataAccess.ExecuteNonQuery(ResolveName(8864))
                DataAccess.ExecuteNonQuery(ResolveName(8868))
                DataAccess.ExecuteNonQuery(ResolveName(8872))
                DataAccess.ExecuteNonQuery(ResolveName(8876))
                DataAccess.ExecuteNonQuery(ResolveName(8880))
                DataAccess.ExecuteNonQuery(ResolveName(8884))
                DataAccess.ExecuteNonQuery(ResolveName(8888))
                DataAccess.ExecuteNonQuery(ResolveName(8892))
                DataAccess.ExecuteNonQuery(ResolveName(8896))
                DataAccess.ExecuteNonQuery(ResolveName(8900))
                DataAccess.ExecuteNonQuery(ResolveName(8904))
                DataAccess.ExecuteNonQuery(ResolveName(8908))
                DataAccess.ExecuteNonQuery(ResolveName(8912))
                DataAccess.ExecuteNonQuery(ResolveName(8916))
                DataAccess.ExecuteNonQuery(ResolveName(8920))
                DataAccess.ExecuteNonQuery(ResolveName(8924))
                DataAccess.ExecuteNonQuery(ResolveName(8928))
                DataAccess.ExecuteNonQuery(ResolveName(8932))
                DataAccess.ExecuteNonQuery(ResolveName(8936))
                DataAccess.ExecuteNonQuery(ResolveName(8940))
                DataAccess.ExecuteNonQuery(ResolveName(8944))
                DataAccess.ExecuteNonQuery(ResolveName(8948))
                DataAccess.ExecuteNonQuery(ResolveName(8952))
                DataAccess.ExecuteNonQuery(ResolveName(8956))
                DataAccess.ExecuteNonQuery(ResolveName(8960))
                DataAccess.ExecuteNonQuery(ResolveName(8964))
                DataAccess.ExecuteNonQuery(ResolveName(8968))
                DataAccess.ExecuteNonQuery(ResolveName(8972))
                DataAccess.ExecuteNonQuery(ResolveName(8976))
                ' Still the same stage. Every statement here depends on all the earlier ones in
                ' this block having returned without an exception.
                DataAccess.ExecuteNonQuery(ResolveName(8980))
                DataAccess.ExecuteNonQuery(ResolveName(8984))
                DataAccess.ExecuteNonQuery(ResolveName(8988))
                DataAccess.ExecuteNonQuery(ResolveName(8992))
                DataAccess.ExecuteNonQuery(ResolveName(8996))
                DataAccess.ExecuteNonQuery(ResolveName(9000))
                DataAccess.ExecuteNonQuery(ResolveName(9004))
                DataAccess.ExecuteNonQuery(ResolveName(9008))
                DataAccess.ExecuteNonQuery(ResolveName(9012))
                DataAccess.ExecuteNonQuery(ResolveName(9016))
                DataAccess.ExecuteNonQuery(ResolveName(9020))
                DataAccess.ExecuteNonQuery(ResolveName(9024))
                DataAccess.ExecuteNonQuery(ResolveName(9028))
                DataAccess.ExecuteNonQuery(ResolveName(9032))
                DataAccess.ExecuteNonQuery(ResolveName(9036))
                DataAccess.ExecuteNonQuery(ResolveName(9040))
                DataAccess.ExecuteNonQuery(ResolveName(9044))
                DataAccess.ExecuteNonQuery(ResolveName(9048))
                DataAccess.ExecuteNonQuery(ResolveName(9052))
                DataAccess.ExecuteNonQuery(ResolveName(9056))
                DataAccess.ExecuteNonQuery(ResolveName(9060))
                DataAccess.ExecuteNonQuery(ResolveName(9064))
                DataAccess.ExecuteNonQuery(ResolveName(9068))
                DataAccess.ExecuteNonQuery(ResolveName(9072))
                DataAccess.ExecuteNonQuery(ResolveName(9076))
                DataAccess.ExecuteNonQuery(ResolveName(9080))
                DataAccess.ExecuteNonQuery(ResolveName(9084))
                DataAccess.ExecuteNonQuery(ResolveName(9088))
                DataAccess.ExecuteNonQuery(ResolveName(9092))
                DataAccess.ExecuteNonQuery(ResolveName(9096))
                DataAccess.ExecuteNonQuery(ResolveName(9100))
                DataAccess.ExecuteNonQuery(ResolveName(9104))
                DataAccess.ExecuteNonQuery(ResolveName(9108))
                DataAccess.ExecuteNonQuery(ResolveName(9112))
                DataAccess.ExecuteNonQuery(ResolveName(9116))
                DataAccess.ExecuteNonQuery(ResolveName(9120))
                DataAccess.ExecuteNonQuery(ResolveName(9124))
                DataAccess.ExecuteNonQuery(ResolveName(9128))
                DataAccess.ExecuteNonQuery(ResolveName(9132))
                DataAccess.ExecuteNonQuery(ResolveName(9136))
                DataAccess.ExecuteNonQuery(ResolveName(9140))
                DataAccess.ExecuteNonQuery(ResolveName(9144))
                DataAccess.ExecuteNonQuery(ResolveName(9148))
                DataAccess.ExecuteNonQuery(ResolveName(9152))
                DataAccess.ExecuteNonQuery(ResolveName(9156))
                DataAccess.ExecuteNonQuery(ResolveName(9160))
                DataAccess.ExecuteNonQuery(ResolveName(9164))
                DataAccess.ExecuteNonQuery(ResolveName(9168))
                DataAccess.ExecuteNonQuery(ResolveName(9172))
                DataAccess.ExecuteNonQuery(ResolveName(9176))
                DataAccess.ExecuteNonQuery(ResolveName(9180))
                DataAccess.ExecuteNonQuery(ResolveName(9184))
                DataAccess.ExecuteNonQuery(ResolveName(9188))
                DataAccess.ExecuteNonQuery(ResolveName(9192))
                DataAccess.ExecuteNonQuery(ResolveName(9196))
                DataAccess.ExecuteNonQuery(ResolveName(9200))
                DataAccess.ExecuteNonQuery(ResolveName(9204))
                DataAccess.ExecuteNonQuery(ResolveName(9208))
                DataAccess.ExecuteNonQuery(ResolveName(9212))
            End If
        Catch exSQL As SqlClient.SqlException
            GlobalState.LogError(exSQL.Source & ResolveName(9216), exSQL.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source & ResolveName(9220), ex.Message, "")
        End Try

        Try
            If DataAccess.GetIntScalar(ResolveName(9224), "") = 0 Then
                ' Val reads the leading number of the text and returns 0 when there is none, so
                ' "42" gives 42 and non-numeric text gives 0. CInt then rounds any fraction.
                Dim iMaxID As Integer = CInt(Val(DataAccess.GetStringValue(ResolveName(9228))))
                ' The number is spliced in as digits. For the text 42.6, Val gives 42.6 and CInt
                ' rounds it to 43. For 42.5, CInt gives 42, because it rounds halves to the even
                ' neighbour.
                sSQL = ResolveName(9232) & CStr(iMaxID) & ResolveName(9236)
                DataAccess.ExecuteNonQuery(sSQL)
            End If
        Catch exSQL As SqlClient.SqlException
            GlobalState.LogError(exSQL.Source & ResolveName(9240), exSQL.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source & ResolveName(9244), ex.Message, "")
        End Try

        Try
            ' Two independent guards share this Try, each over nine statements. If the first group
            ' throws, the second group's guard is not evaluated on this call.
            If DataAccess.GetIntScalar(ResolveName(9248), "") = 0 Then
                DataAccess.ExecuteNonQuery(ResolveName(9252))
                DataAccess.ExecuteNonQuery(ResolveName(9256))
                DataAccess.ExecuteNonQuery(ResolveName(9260))
                DataAccess.ExecuteNonQuery(ResolveName(9264))
                DataAccess.ExecuteNonQuery(ResolveName(9268))
                DataAccess.ExecuteNonQuery(ResolveName(9272))
                DataAccess.ExecuteNonQuery(ResolveName(9276))
                DataAccess.ExecuteNonQuery(ResolveName(9280))
                DataAccess.ExecuteNonQuery(ResolveName(9284))
            End If
            If DataAccess.GetIntScalar(ResolveName(9288), "") = 0 Then
                DataAccess.ExecuteNonQuery(ResolveName(9292))
                DataAccess.ExecuteNonQuery(ResolveName(9296))
                DataAccess.ExecuteNonQuery(ResolveName(9300))
                DataAccess.ExecuteNonQuery(ResolveName(9304))
                DataAccess.ExecuteNonQuery(ResolveName(9308))
                DataAccess.ExecuteNonQuery(ResolveName(9312))
                DataAccess.ExecuteNonQuery(ResolveName(9316))
                DataAccess.ExecuteNonQuery(ResolveName(9320))
                DataAccess.ExecuteNonQuery(ResolveName(9324))
            End If
        Catch exSQL As SqlClient.SqlException
            GlobalState.LogError(exSQL.Source & ResolveName(9328), exSQL.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source & ResolveName(9332), ex.Message, "")
        End Try

        Try
            ' Three statements, then a one-statement group with its own guard, both inside the
            ' same Try. The second guard is reached only if the first group did not throw.
            If DataAccess.GetIntScalar(ResolveName(9336), "") = 0 Then
                DataAccess.ExecuteNonQuery(ResolveName(9340))
                DataAccess.ExecuteNonQuery(ResolveName(9344))
                DataAccess.ExecuteNonQuery(ResolveName(9348))
            End If
            If DataAccess.GetIntScalar(ResolveName(9352), "") = 0 Then
                DataAccess.ExecuteNonQuery(ResolveName(9356))
            End If
        Catch exSQL As SqlClient.SqlException
            GlobalState.LogError(exSQL.Source & ResolveName(9360), exSQL.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source & ResolveName(9364), ex.Message, "")
        End Try

        Try
            ' Nine fixed statements under one guard.
            If DataAccess.GetIntScalar(ResolveName(9368), "") = 0 Then
                DataAccess.ExecuteNonQuery(ResolveName(9372))
                DataAccess.ExecuteNonQuery(ResolveName(9376))
                DataAccess.ExecuteNonQuery(ResolveName(9380))
                DataAccess.ExecuteNonQuery(ResolveName(9384))
                DataAccess.ExecuteNonQuery(ResolveName(9388))
                DataAccess.ExecuteNonQuery(ResolveName(9392))
                DataAccess.ExecuteNonQuery(ResolveName(9396))
                DataAccess.ExecuteNonQuery(ResolveName(9400))
                DataAccess.ExecuteNonQuery(ResolveName(9404))
            End If
        Catch exSQL As SqlClient.SqlException
            GlobalState.LogError(exSQL.Source & ResolveName(9408), exSQL.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source & ResolveName(9412), ex.Message, "")
        End Try

        Try
            ' Six fixed statements under one guard.
            If DataAccess.GetIntScalar(ResolveName(9416), "") = 0 Then
                DataAccess.ExecuteNonQuery(ResolveName(9420))
                DataAccess.ExecuteNonQuery(ResolveName(9424))
                DataAccess.ExecuteNonQuery(ResolveName(9428))
                DataAccess.ExecuteNonQuery(ResolveName(9432))
                DataAccess.ExecuteNonQuery(ResolveName(9436))
                DataAccess.ExecuteNonQuery(ResolveName(9440))
            End If
        Catch exSQL As SqlClient.SqlException
            GlobalState.LogError(exSQL.Source & ResolveName(9444), exSQL.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source & ResolveName(9448), ex.Message, "")
        End Try

        Try
            ' The longest stage: two hundred and ninety-one fixed statements under one guard.
            If DataAccess.GetIntScalar(ResolveName(9452), "") = 0 Then
                DataAccess.ExecuteNonQuery(ResolveName(9456))
                DataAccess.ExecuteNonQuery(ResolveName(9460))
                DataAccess.ExecuteNonQuery(ResolveName(9464))
                DataAccess.ExecuteNonQuery(ResolveName(9468))
                DataAccess.ExecuteNonQuery(ResolveName(9472))
                DataAccess.ExecuteNonQuery(ResolveName(9476))
                DataAccess.ExecuteNonQuery(ResolveName(9480))
                DataAccess.ExecuteNonQuery(ResolveName(9484))
                DataAccess.ExecuteNonQuery(ResolveName(9488))
                DataAccess.ExecuteNonQuery(ResolveName(9492))
                DataAccess.ExecuteNonQuery(ResolveName(9496))
                DataAccess.ExecuteNonQuery(ResolveName(9500))
                DataAccess.ExecuteNonQuery(ResolveName(9504))
                DataAccess.ExecuteNonQuery(ResolveName(9508))
                DataAccess.ExecuteNonQuery(ResolveName(9512))
                DataAccess.ExecuteNonQuery(ResolveName(9516))
                DataAccess.ExecuteNonQuery(ResolveName(9520))
                DataAccess.ExecuteNonQuery(ResolveName(9524))
                DataAccess.ExecuteNonQuery(ResolveName(9528))
                DataAccess.ExecuteNonQuery(ResolveName(9532))
                DataAccess.ExecuteNonQuery(ResolveName(9536))
                DataAccess.ExecuteNonQuery(ResolveName(9540))
                DataAccess.ExecuteNonQuery(ResolveName(9544))
                DataAccess.ExecuteNonQuery(ResolveName(9548))
                DataAccess.ExecuteNonQuery(ResolveName(9552))
                DataAccess.ExecuteNonQuery(ResolveName(9556))
                DataAccess.ExecuteNonQuery(ResolveName(9560))
                DataAccess.ExecuteNonQuery(ResolveName(9564))
                DataAccess.ExecuteNonQuery(ResolveName(9568))
                DataAccess.ExecuteNonQuery(ResolveName(9572))
                DataAccess.ExecuteNonQuery(ResolveName(9576))
                DataAccess.ExecuteNonQuery(ResolveName(9580))
                DataAccess.ExecuteNonQuery(ResolveName(9584))
                DataAccess.ExecuteNonQuery(ResolveName(9588))
                DataAccess.ExecuteNonQuery(ResolveName(9592))
                DataAccess.ExecuteNonQuery(ResolveName(9596))
                DataAccess.ExecuteNonQuery(ResolveName(9600))
                DataAccess.ExecuteNonQuery(ResolveName(9604))
                DataAccess.ExecuteNonQuery(ResolveName(9608))
                DataAccess.ExecuteNonQuery(ResolveName(9612))
                DataAccess.ExecuteNonQuery(ResolveName(9616))
                DataAccess.ExecuteNonQuery(ResolveName(9620))
                DataAccess.ExecuteNonQuery(ResolveName(9624))
                DataAccess.ExecuteNonQuery(ResolveName(9628))
                DataAccess.ExecuteNonQuery(ResolveName(9632))
                DataAccess.ExecuteNonQuery(ResolveName(9636))
                DataAccess.ExecuteNonQuery(ResolveName(9640))
                DataAccess.ExecuteNonQuery(ResolveName(9644))
                DataAccess.ExecuteNonQuery(ResolveName(9648))
                DataAccess.ExecuteNonQuery(ResolveName(9652))
                DataAccess.ExecuteNonQuery(ResolveName(9656))
                DataAccess.ExecuteNonQuery(ResolveName(9660))
                DataAccess.ExecuteNonQuery(ResolveName(9664))
                DataAccess.ExecuteNonQuery(ResolveName(9668))
                DataAccess.ExecuteNonQuery(ResolveName(9672))
                DataAccess.ExecuteNonQuery(ResolveName(9676))
                DataAccess.ExecuteNonQuery(ResolveName(9680))
                DataAccess.ExecuteNonQuery(ResolveName(9684))
                DataAccess.ExecuteNonQuery(ResolveName(9688))
                DataAccess.ExecuteNonQuery(ResolveName(9692))
                DataAccess.ExecuteNonQuery(ResolveName(9696))
                DataAccess.ExecuteNonQuery(ResolveName(9700))
                DataAccess.ExecuteNonQuery(ResolveName(9704))
                DataAccess.ExecuteNonQuery(ResolveName(9708))
                DataAccess.ExecuteNonQuery(ResolveName(9712))
                DataAccess.ExecuteNonQuery(ResolveName(9716))
                DataAccess.ExecuteNonQuery(ResolveName(9720))
                DataAccess.ExecuteNonQuery(ResolveName(9724))
                DataAccess.ExecuteNonQuery(ResolveName(9728))
                DataAccess.ExecuteNonQuery(ResolveName(9732))
                DataAccess.ExecuteNonQuery(ResolveName(9736))
                DataAccess.ExecuteNonQuery(ResolveName(9740))
                DataAccess.ExecuteNonQuery(ResolveName(9744))
                DataAccess.ExecuteNonQuery(ResolveName(9748))
                DataAccess.ExecuteNonQuery(ResolveName(9752))
                DataAccess.ExecuteNonQuery(ResolveName(9756))
                DataAccess.ExecuteNonQuery(ResolveName(9760))
                DataAccess.ExecuteNonQuery(ResolveName(9764))
                DataAccess.ExecuteNonQuery(ResolveName(9768))
                DataAccess.ExecuteNonQuery(ResolveName(9772))
                DataAccess.ExecuteNonQuery(ResolveName(9776))
                DataAccess.ExecuteNonQuery(ResolveName(9780))
                DataAccess.ExecuteNonQuery(ResolveName(9784))
                DataAccess.ExecuteNonQuery(ResolveName(9788))
                DataAccess.ExecuteNonQuery(ResolveName(9792))
                DataAccess.ExecuteNonQuery(ResolveName(9796))
                DataAccess.ExecuteNonQuery(ResolveName(9800))
                DataAccess.ExecuteNonQuery(ResolveName(9804))
                DataAccess.ExecuteNonQuery(ResolveName(9808))
                DataAccess.ExecuteNonQuery(ResolveName(9812))
                DataAccess.ExecuteNonQuery(ResolveName(9816))
                ' Still inside that stage. An exception above this point leaves everything from
                ' here to the stage's end unrun on this call.
                DataAccess.ExecuteNonQuery(ResolveName(9820))
                DataAccess.ExecuteNonQuery(ResolveName(9824))
                DataAccess.ExecuteNonQuery(ResolveName(9828))
                DataAccess.ExecuteNonQuery(ResolveName(9832))
                DataAccess.ExecuteNonQuery(ResolveName(9836))
                DataAccess.ExecuteNonQuery(ResolveName(9840))
                DataAccess.ExecuteNonQuery(ResolveName(9844))
                DataAccess.ExecuteNonQuery(ResolveName(9848))
                DataAccess.ExecuteNonQuery(ResolveName(9852))
                DataAccess.ExecuteNonQuery(ResolveName(9856))
                DataAccess.ExecuteNonQuery(ResolveName(9860))
                DataAccess.ExecuteNonQuery(ResolveName(9864))
                DataAccess.ExecuteNonQuery(ResolveName(9868))
                DataAccess.ExecuteNonQuery(ResolveName(9872))
                DataAccess.ExecuteNonQuery(ResolveName(9876))
                DataAccess.ExecuteNonQuery(ResolveName(9880))
                DataAccess.ExecuteNonQuery(ResolveName(9884))
                DataAccess.ExecuteNonQuery(ResolveName(9888))
                DataAccess.ExecuteNonQuery(ResolveName(9892))
                DataAccess.ExecuteNonQuery(ResolveName(9896))
                DataAccess.ExecuteNonQuery(ResolveName(9900))
                DataAccess.ExecuteNonQuery(ResolveName(9904))
                DataAccess.ExecuteNonQuery(ResolveName(9908))
                DataAccess.ExecuteNonQuery(ResolveName(9912))
                DataAccess.ExecuteNonQuery(ResolveName(9916))
                DataAccess.ExecuteNonQuery(ResolveName(9920))
                DataAccess.ExecuteNonQuery(ResolveName(9924))
                DataAccess.ExecuteNonQuery(ResolveName(9928))
                DataAccess.ExecuteNonQuery(ResolveName(9932))
                DataAccess.ExecuteNonQuery(ResolveName(9936))
                DataAccess.ExecuteNonQuery(ResolveName(9940))
                DataAccess.ExecuteNonQuery(ResolveName(9944))
                DataAccess.ExecuteNonQuery(ResolveName(9948))
                DataAccess.ExecuteNonQuery(ResolveName(9952))
                DataAccess.ExecuteNonQuery(ResolveName(9956))
                DataAccess.ExecuteNonQuery(ResolveName(9960))
                DataAccess.ExecuteNonQuery(ResolveName(9964))
                DataAccess.ExecuteNonQuery(ResolveName(9968))
                DataAccess.ExecuteNonQuery(ResolveName(9972))
                DataAccess.ExecuteNonQuery(ResolveName(9976))
                DataAccess.ExecuteNonQuery(ResolveName(9980))
                DataAccess.ExecuteNonQuery(ResolveName(9984))
                DataAccess.ExecuteNonQuery(ResolveName(9988))
                DataAccess.ExecuteNonQuery(ResolveName(9992))
                DataAccess.ExecuteNonQuery(ResolveName(9996))
                DataAccess.ExecuteNonQuery(ResolveName(10000))
                DataAccess.ExecuteNonQuery(ResolveName(10004))
                DataAccess.ExecuteNonQuery(ResolveName(10008))
                DataAccess.ExecuteNonQuery(ResolveName(10012))
                DataAccess.ExecuteNonQuery(ResolveName(10016))
                DataAccess.ExecuteNonQuery(ResolveName(10020))
                DataAccess.ExecuteNonQuery(ResolveName(10024))
                DataAccess.ExecuteNonQuery(ResolveName(10028))
                DataAccess.ExecuteNonQuery(ResolveName(10032))
                DataAccess.ExecuteNonQuery(ResolveName(10036))
                DataAccess.ExecuteNonQuery(ResolveName(10040))
                DataAccess.ExecuteNonQuery(ResolveName(10044))
                DataAccess.ExecuteNonQuery(ResolveName(10048))
                DataAccess.ExecuteNonQuery(ResolveName(10052))
                DataAccess.ExecuteNonQuery(ResolveName(10056))
                DataAccess.ExecuteNonQuery(ResolveName(10060))
                DataAccess.ExecuteNonQuery(ResolveName(10064))
                DataAccess.ExecuteNonQuery(ResolveName(10068))
                DataAccess.ExecuteNonQuery(ResolveName(10072))
                DataAccess.ExecuteNonQuery(ResolveName(10076))
                DataAccess.ExecuteNonQuery(ResolveName(10080))
                DataAccess.ExecuteNonQuery(ResolveName(10084))
                DataAccess.ExecuteNonQuery(ResolveName(10088))
                DataAccess.ExecuteNonQuery(ResolveName(10092))
                DataAccess.ExecuteNonQuery(ResolveName(10096))
                DataAccess.ExecuteNonQuery(ResolveName(10100))
                DataAccess.ExecuteNonQuery(ResolveName(10104))
                DataAccess.ExecuteNonQuery(ResolveName(10108))
                DataAccess.ExecuteNonQuery(ResolveName(10112))
                DataAccess.ExecuteNonQuery(ResolveName(10116))
                DataAccess.ExecuteNonQuery(ResolveName(10120))
                DataAccess.ExecuteNonQuery(ResolveName(10124))
                DataAccess.ExecuteNonQuery(ResolveName(10128))
                DataAccess.ExecuteNonQuery(ResolveName(10132))
                DataAccess.ExecuteNonQuery(ResolveName(10136))
                DataAccess.ExecuteNonQuery(ResolveName(10140))
                DataAccess.ExecuteNonQuery(ResolveName(10144))
                DataAccess.ExecuteNonQuery(ResolveName(10148))
                DataAccess.ExecuteNonQuery(ResolveName(10152))
                DataAccess.ExecuteNonQuery(ResolveName(10156))
                DataAccess.ExecuteNonQuery(ResolveName(10160))
                DataAccess.ExecuteNonQuery(ResolveName(10164))
                DataAccess.ExecuteNonQuery(ResolveName(10168))
                DataAccess.ExecuteNonQuery(ResolveName(10172))
                DataAccess.ExecuteNonQuery(ResolveName(10176))
                DataAccess.ExecuteNonQuery(ResolveName(10180))
                DataAccess.ExecuteNonQuery(ResolveName(10184))
                DataAccess.ExecuteNonQuery(ResolveName(10188))
                DataAccess.ExecuteNonQuery(ResolveName(10192))
                DataAccess.ExecuteNonQuery(ResolveName(10196))
                DataAccess.ExecuteNonQuery(ResolveName(10200))
                DataAccess.ExecuteNonQuery(ResolveName(10204))
                DataAccess.ExecuteNonQuery(ResolveName(10208))
                DataAccess.ExecuteNonQuery(ResolveName(10212))
                DataAccess.ExecuteNonQuery(ResolveName(10216))
                ' The same single guard still governs these statements; nothing between them
                ' re-checks the database state.
                DataAccess.ExecuteNonQuery(ResolveName(10220))
                DataAccess.ExecuteNonQuery(ResolveName(10224))
                DataAccess.ExecuteNonQuery(ResolveName(10228))
                DataAccess.ExecuteNonQuery(ResolveName(10232))
                DataAccess.ExecuteNonQuery(ResolveName(10236))
                DataAccess.ExecuteNonQuery(ResolveName(10240))
                DataAccess.ExecuteNonQuery(ResolveName(10244))
                DataAccess.ExecuteNonQuery(ResolveName(10248))
                DataAccess.ExecuteNonQuery(ResolveName(10252))
                DataAccess.ExecuteNonQuery(ResolveName(10256))
                DataAccess.ExecuteNonQuery(ResolveName(10260))
                DataAccess.ExecuteNonQuery(ResolveName(10264))
                DataAccess.ExecuteNonQuery(ResolveName(10268))
                DataAccess.ExecuteNonQuery(ResolveName(10272))
                DataAccess.ExecuteNonQuery(ResolveName(10276))
                DataAccess.ExecuteNonQuery(ResolveName(10280))
                DataAccess.ExecuteNonQuery(ResolveName(10284))
                DataAccess.ExecuteNonQuery(ResolveName(10288))
                DataAccess.ExecuteNonQuery(ResolveName(10292))
                DataAccess.ExecuteNonQuery(ResolveName(10296))
                DataAccess.ExecuteNonQuery(ResolveName(10300))
                DataAccess.ExecuteNonQuery(ResolveName(10304))
                DataAccess.ExecuteNonQuery(ResolveName(10308))
                DataAccess.ExecuteNonQuery(ResolveName(10312))
                DataAccess.ExecuteNonQuery(ResolveName(10316))
                DataAccess.ExecuteNonQuery(ResolveName(10320))
                DataAccess.ExecuteNonQuery(ResolveName(10324))
                DataAccess.ExecuteNonQuery(ResolveName(10328))
                DataAccess.ExecuteNonQuery(ResolveName(10332))
                DataAccess.ExecuteNonQuery(ResolveName(10336))
                DataAccess.ExecuteNonQuery(ResolveName(10340))
                DataAccess.ExecuteNonQuery(ResolveName(10344))
                DataAccess.ExecuteNonQuery(ResolveName(10348))
                DataAccess.ExecuteNonQuery(ResolveName(10352))
                DataAccess.ExecuteNonQuery(ResolveName(10356))
                DataAccess.ExecuteNonQuery(ResolveName(10360))
                DataAccess.ExecuteNonQuery(ResolveName(10364))
                DataAccess.ExecuteNonQuery(ResolveName(10368))
                DataAccess.ExecuteNonQuery(ResolveName(10372))
                DataAccess.ExecuteNonQuery(ResolveName(10376))
                DataAccess.ExecuteNonQuery(ResolveName(10380))
                DataAccess.ExecuteNonQuery(ResolveName(10384))
                DataAccess.ExecuteNonQuery(ResolveName(10388))
                DataAccess.ExecuteNonQuery(ResolveName(10392))
                DataAccess.ExecuteNonQuery(ResolveName(10396))
                DataAccess.ExecuteNonQuery(ResolveName(10400))
                DataAccess.ExecuteNonQuery(ResolveName(10404))
                DataAccess.ExecuteNonQuery(ResolveName(10408))
                DataAccess.ExecuteNonQuery(ResolveName(10412))
                DataAccess.ExecuteNonQuery(ResolveName(10416))
                DataAccess.ExecuteNonQuery(ResolveName(10420))
                DataAccess.ExecuteNonQuery(ResolveName(10424))
                DataAccess.ExecuteNonQuery(ResolveName(10428))
                DataAccess.ExecuteNonQuery(ResolveName(10432))
                DataAccess.ExecuteNonQuery(ResolveName(10436))
                DataAccess.ExecuteNonQuery(ResolveName(10440))
                DataAccess.ExecuteNonQuery(ResolveName(10444))
                DataAccess.ExecuteNonQuery(ResolveName(10448))
                DataAccess.ExecuteNonQuery(ResolveName(10452))
                DataAccess.ExecuteNonQuery(ResolveName(10456))
                DataAccess.ExecuteNonQuery(ResolveName(10460))
                DataAccess.ExecuteNonQuery(ResolveName(10464))
                DataAccess.ExecuteNonQuery(ResolveName(10468))
                DataAccess.ExecuteNonQuery(ResolveName(10472))
                DataAccess.ExecuteNonQuery(ResolveName(10476))
                DataAccess.ExecuteNonQuery(ResolveName(10480))
                DataAccess.ExecuteNonQuery(ResolveName(10484))
                DataAccess.ExecuteNonQuery(ResolveName(10488))
                DataAccess.ExecuteNonQuery(ResolveName(10492))
                DataAccess.ExecuteNonQuery(ResolveName(10496))
                DataAccess.ExecuteNonQuery(ResolveName(10500))
                DataAccess.ExecuteNonQuery(ResolveName(10504))
                DataAccess.ExecuteNonQuery(ResolveName(10508))
                DataAccess.ExecuteNonQuery(ResolveName(10512))
                DataAccess.ExecuteNonQuery(ResolveName(10516))
                DataAccess.ExecuteNonQuery(ResolveName(10520))
                DataAccess.ExecuteNonQuery(ResolveName(10524))
                DataAccess.ExecuteNonQuery(ResolveName(10528))
                DataAccess.ExecuteNonQuery(ResolveName(10532))
                DataAccess.ExecuteNonQuery(ResolveName(10536))
                DataAccess.ExecuteNonQuery(ResolveName(10540))
                DataAccess.ExecuteNonQuery(ResolveName(10544))
                DataAccess.ExecuteNonQuery(ResolveName(10548))
                DataAccess.ExecuteNonQuery(ResolveName(10552))
                DataAccess.ExecuteNonQuery(ResolveName(10556))
                DataAccess.ExecuteNonQuery(ResolveName(10560))
                DataAccess.ExecuteNonQuery(ResolveName(10564))
                DataAccess.ExecuteNonQuery(ResolveName(10568))
                DataAccess.ExecuteNonQuery(ResolveName(10572))
                DataAccess.ExecuteNonQuery(ResolveName(10576))
                DataAccess.ExecuteNonQuery(ResolveName(10580))
                DataAccess.ExecuteNonQuery(ResolveName(10584))
                DataAccess.ExecuteNonQuery(ResolveName(10588))
                DataAccess.ExecuteNonQuery(ResolveName(10592))
                DataAccess.ExecuteNonQuery(ResolveName(10596))
                DataAccess.ExecuteNonQuery(ResolveName(10600))
                DataAccess.ExecuteNonQuery(ResolveName(10604))
                DataAccess.ExecuteNonQuery(ResolveName(10608))
                DataAccess.ExecuteNonQuery(ResolveName(10612))
                DataAccess.ExecuteNonQuery(ResolveName(10616))
            End If
        Catch exSQL As SqlClient.SqlException
            GlobalState.LogError(exSQL.Source & ResolveName(10620), exSQL.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source & ResolveName(10624), ex.Message, "")
        End Try

        Try
            ' Three fixed statements under one guard.
            If DataAccess.GetIntScalar(ResolveName(10628), "") = 0 Then
                DataAccess.ExecuteNonQuery(ResolveName(10632))
                DataAccess.ExecuteNonQuery(ResolveName(10636))
                DataAccess.ExecuteNonQuery(ResolveName(10640))
            End If
        Catch exSQL As SqlClient.SqlException
            GlobalState.LogError(exSQL.Source & ResolveName(10644), exSQL.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source & ResolveName(10648), ex.Message, "")
        End Try

        Try
            If DataAccess.GetIntScalar(ResolveName(10652), "") = 0 Then
                ' Cleared for the same reason as at 480: earlier stages or the language loop leave
                ' keys behind, and adding an existing key throws.
                hshTable.Clear()
                hshTable.Add(ResolveName(10656), RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False))
                hshTable.Add(ResolveName(10660), RegionalFormats.FormatDisplayDate(CStr(Now), False))
                ' Eleven statements reuse the two date values added just above. All of them
                ' receive the same current-time text, captured before the first one runs.
                sSQL = ResolveName(10664)
                DataAccess.ExecuteNonQueryWithParams(sSQL, hshTable)
                sSQL = ResolveName(10668)
                DataAccess.ExecuteNonQueryWithParams(sSQL, hshTable)
                sSQL = ResolveName(10672)
                DataAccess.ExecuteNonQueryWithParams(sSQL, hshTable)
                sSQL = ResolveName(10676)
                DataAccess.ExecuteNonQueryWithParams(sSQL, hshTable)
                sSQL = ResolveName(10680)
                DataAccess.ExecuteNonQueryWithParams(sSQL, hshTable)
                sSQL = ResolveName(10684)
                DataAccess.ExecuteNonQueryWithParams(sSQL, hshTable)
                sSQL = ResolveName(10688)
                DataAccess.ExecuteNonQueryWithParams(sSQL, hshTable)
                sSQL = ResolveName(10692)
                DataAccess.ExecuteNonQueryWithParams(sSQL, hshTable)
                sSQL = ResolveName(10696)
                DataAccess.ExecuteNonQueryWithParams(sSQL, hshTable)
                sSQL = ResolveName(10700)
                DataAccess.ExecuteNonQueryWithParams(sSQL, hshTable)
                sSQL = ResolveName(10704)
                DataAccess.ExecuteNonQueryWithParams(sSQL, hshTable)
            End If
        Catch exSQL As SqlClient.SqlException
            GlobalState.LogError(exSQL.Source & ResolveName(10708), exSQL.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source & ResolveName(10712), ex.Message, "")
        End Try

        Try
            ' Two guarded groups share this Try: two statements, then six. The second guard is
            ' reached only if the first group did not throw.
            If DataAccess.GetIntScalar(ResolveName(10716), "") = 0 Then
                DataAccess.ExecuteNonQuery(ResolveName(10720))
                DataAccess.ExecuteNonQuery(ResolveName(10724))
            End If
            If DataAccess.GetIntScalar(ResolveName(10728), "") = 0 Then
                DataAccess.ExecuteNonQuery(ResolveName(10732))
                DataAccess.ExecuteNonQuery(ResolveName(10736))
                DataAccess.ExecuteNonQuery(ResolveName(10740))
                DataAccess.ExecuteNonQuery(ResolveName(10744))
                DataAccess.ExecuteNonQuery(ResolveName(10748))
                DataAccess.ExecuteNonQuery(ResolveName(10752))
            End If
        Catch exSQL As SqlClient.SqlException
            GlobalState.LogError(exSQL.Source & ResolveName(10756), exSQL.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source & ResolveName(10760), ex.Message, "")
        End Try

        Try
            ' Thirty-one fixed statements under one guard.
            If DataAccess.GetIntScalar(ResolveName(10764), "") = 0 Then
                DataAccess.ExecuteNonQuery(ResolveName(10768))
                DataAccess.ExecuteNonQuery(ResolveName(10772))
                DataAccess.ExecuteNonQuery(ResolveName(10776))
                DataAccess.ExecuteNonQuery(ResolveName(10780))
                DataAccess.ExecuteNonQuery(ResolveName(10784))
                DataAccess.ExecuteNonQuery(ResolveName(10788))
                DataAccess.ExecuteNonQuery(ResolveName(10792))
                DataAccess.ExecuteNonQuery(ResolveName(10796))
                DataAccess.ExecuteNonQuery(ResolveName(10800))
                DataAccess.ExecuteNonQuery(ResolveName(10804))
                DataAccess.ExecuteNonQuery(ResolveName(10808))
                DataAccess.ExecuteNonQuery(ResolveName(10812))
                DataAccess.ExecuteNonQuery(ResolveName(10816))
                DataAccess.ExecuteNonQuery(ResolveName(10820))
                DataAccess.ExecuteNonQuery(ResolveName(10824))
                DataAccess.ExecuteNonQuery(ResolveName(10828))
                DataAccess.ExecuteNonQuery(ResolveName(10832))
                DataAccess.ExecuteNonQuery(ResolveName(10836))
                DataAccess.ExecuteNonQuery(ResolveName(10840))
                DataAccess.ExecuteNonQuery(ResolveName(10844))
                DataAccess.ExecuteNonQuery(ResolveName(10848))
                DataAccess.ExecuteNonQuery(ResolveName(10852))
                DataAccess.ExecuteNonQuery(ResolveName(10856))
                DataAccess.ExecuteNonQuery(ResolveName(10860))
                DataAccess.ExecuteNonQuery(ResolveName(10864))
                DataAccess.ExecuteNonQuery(ResolveName(10868))
                DataAccess.ExecuteNonQuery(ResolveName(10872))
                DataAccess.ExecuteNonQuery(ResolveName(10876))
                DataAccess.ExecuteNonQuery(ResolveName(10880))
                DataAccess.ExecuteNonQuery(ResolveName(10884))
                DataAccess.ExecuteNonQuery(ResolveName(10888))
            End If
        Catch exSQL As SqlClient.SqlException
            GlobalState.LogError(exSQL.Source & ResolveName(10892), exSQL.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source & ResolveName(10896), ex.Message, "")
        End Try

        Try
            ' A one-statement group comes first. The second guard is checked only if that
            ' statement did not throw.
            If DataAccess.GetIntScalar(ResolveName(10900), "") = 0 Then
                DataAccess.ExecuteNonQuery(ResolveName(10904))
            End If
            If DataAccess.GetIntScalar(ResolveName(10908), "") = 0 Then
                ' Both dates are spliced into the SQL text rather than bound, so FormatDisplayDate
                ' must produce text the server can read as a date. Now is read again for each
                ' statement, so the values can differ by the time the preceding statements took.
                sSQL = ResolveName(10912) & RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False) & ResolveName(10916) & RegionalFormats.FormatDisplayDate(CStr(Now), False) & ResolveName(10920)
                DataAccess.ExecuteNonQuery(sSQL)
                ' Each of the eleven statements is built the same way from its own three
                ' ResolveName pieces, the formatted start date and the formatted current time.
                sSQL = ResolveName(10924) & RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False) & ResolveName(10928) & RegionalFormats.FormatDisplayDate(CStr(Now), False) & ResolveName(10932)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(10936) & RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False) & ResolveName(10940) & RegionalFormats.FormatDisplayDate(CStr(Now), False) & ResolveName(10944)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(10948) & RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False) & ResolveName(10952) & RegionalFormats.FormatDisplayDate(CStr(Now), False) & ResolveName(10956)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(10960) & RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False) & ResolveName(10964) & RegionalFormats.FormatDisplayDate(CStr(Now), False) & ResolveName(10968)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(10972) & RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False) & ResolveName(10976) & RegionalFormats.FormatDisplayDate(CStr(Now), False) & ResolveName(10980)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(10984) & RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False) & ResolveName(10988) & RegionalFormats.FormatDisplayDate(CStr(Now), False) & ResolveName(10992)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(10996) & RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False) & ResolveName(11000) & RegionalFormats.FormatDisplayDate(CStr(Now), False) & ResolveName(11004)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(11008) & RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False) & ResolveName(11012) & RegionalFormats.FormatDisplayDate(CStr(Now), False) & ResolveName(11016)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(11020) & RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False) & ResolveName(11024) & RegionalFormats.FormatDisplayDate(CStr(Now), False) & ResolveName(11028)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(11032) & RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False) & ResolveName(11036) & RegionalFormats.FormatDisplayDate(CStr(Now), False) & ResolveName(11040)
                DataAccess.ExecuteNonQuery(sSQL)
            End If
        Catch exSQL As SqlClient.SqlException
            GlobalState.LogError(exSQL.Source & ResolveName(11044), exSQL.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source & ResolveName(11048), ex.Message, "")
        End Try

        Try
            ' One row is inserted per name in ResourceHelper._resourceNames, in the collection's
            ' order. Each row carries a default flag and a sort order spliced in as digits, and
            ' the name, code and extra text bound as parameters.
            If DataAccess.GetIntScalar(ResolveName(11052), "") = 0 Then
                Dim iOrder As Integer = 0
                ' iOrder is declared outside the loop and never reset per code. A resource name
                ' that matches no Case is therefore written with the previous code's order, an
                ' empty name, the extra text set at 1706 and iDefault 0. Only the first Case marks
                ' a row as default (1) and clears the extra text.
                For Each sLangCode As String In ResourceHelper._resourceNames
                    ' These three are declared inside the loop, so each pass starts them fresh.
                    ' iOrder, declared outside the loop, does not reset.
                    Dim sLangName As String = ""
                    Dim sLangExtra As String = ""
                    Dim iDefault As Integer = 0
                    ' Every code starts with the same extra text from ResolveName. Only the first
                    ' Case clears it, and three Cases replace it.
                    sLangExtra = ResolveName(11056)
                    iDefault = 0
                    Select Case sLangCode
                        ' A code matching the second Case is written with default flag 0, order
                        ' 500, that Case's name and the shared extra text. A code matching the
                        ' fourth Case gets order 1000.
                        Case ResolveName(11060)
                            sLangName = ResolveName(11064)
                            sLangExtra = ""
                            iDefault = 1
                            iOrder = 0
                        Case ResolveName(11068)
                            sLangName = ResolveName(11072)
                            iOrder = 500
                        Case ResolveName(11076)
                            sLangName = ResolveName(11080)
                            sLangExtra = ResolveName(11084)
                            iOrder = 750
                        Case ResolveName(11088)
                            sLangName = ResolveName(11092)
                            iOrder = 1000
                        Case ResolveName(11096)
                            sLangName = ResolveName(11100)
                            iOrder = 1500
                        Case ResolveName(11104)
                            sLangName = ResolveName(11108)
                            iOrder = 2000
                        Case ResolveName(11112)
                            sLangName = ResolveName(11116)
                            sLangExtra = ResolveName(11120)
                            iOrder = 2250
                        Case ResolveName(11124)
                            sLangName = ResolveName(11128)
                            iOrder = 2500
                        Case ResolveName(11132)
                            sLangName = ResolveName(11136)
                            iOrder = 3000
                        Case ResolveName(11140)
                            sLangName = ResolveName(11144)
                            iOrder = 3500
                        Case ResolveName(11148)
                            sLangName = ResolveName(11152)
                            iOrder = 4000
                        Case ResolveName(11156)
                            sLangName = ResolveName(11160)
                            iOrder = 4500
                        Case ResolveName(11164)
                            sLangName = ResolveName(11168)
                            sLangExtra = ResolveName(11172)
                            iOrder = 4750
                        Case ResolveName(11176)
                            sLangName = ResolveName(11180)
                            iOrder = 5000
                        Case ResolveName(11184)
                            sLangName = ResolveName(11188)
                            iOrder = 5500
                        Case ResolveName(11192)
                            sLangName = ResolveName(11196)
                            iOrder = 6000
                        Case ResolveName(11200)
                            sLangName = ResolveName(11204)
                            iOrder = 6500
                    End Select
                    ' ciLang is set to Nothing without being read. Its only effect is that a code
                    ' the .NET culture list does not recognise throws CultureNotFoundException
                    ' here. That ends this Try, so the rows for the remaining codes and everything
                    ' from 1777 on are skipped in this run.
                    Dim ciLang As Globalization.CultureInfo = New Globalization.CultureInfo(sLangCode)
                    ' iDefault and iOrder are Integers, so they enter the text as digits; for the
                    ' first Case the statement carries 1 and 0.
                    sSQL = ResolveName(11208) & CStr(iDefault) & ResolveName(11212) & CStr(iOrder) & ResolveName(11216)
                    ' The same three keys are added for every language, so the dictionary must be
                    ' emptied each pass or the second Add would throw.
                    hshTable.Clear()
                    hshTable.Add(ResolveName(11220), sLangName)
                    hshTable.Add(ResolveName(11224), sLangCode)
                    hshTable.Add(ResolveName(11228), sLangExtra)
                    DataAccess.ExecuteNonQueryWithParams(sSQL, hshTable)
                    ciLang = Nothing
                Next
            End If

            ' This lookup has no stage guard and runs on every call that gets this far. sUserName
            ' is only filled at 202, when the admin-creation check found nothing in this same
            ' call; on other runs it still holds its initial value when spliced in. CInt throws if
            ' the result is not numeric, which jumps to the Catch and skips 1778 to 1813.
            iDBID = CInt(DataAccess.GetStringValue(ResolveName(11232) & Replace(sUserName, "'", "''") & ResolveName(11236)))
            ' The looked-up ID is appended as digits to two fixed statements; with an ID of 12,
            ' both carry the text 12 at their end.
            sSQL = ResolveName(11240) & CStr(iDBID) & ""
            ' These two statements are also unguarded and repeat on every call that reaches this
            ' point, using the ID looked up above.
            DataAccess.ExecuteNonQuery(sSQL)
            sSQL = ResolveName(11244) & CStr(iDBID) & ""
            DataAccess.ExecuteNonQuery(sSQL)

            ' A final guarded group of fifteen statements. It comes after the unguarded ID
            ' statements, so it is skipped whenever the ID lookup above throws.
            If DataAccess.GetIntScalar(ResolveName(11248), "") = 0 Then
                sSQL = ResolveName(11252)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(11256)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(11260)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(11264)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(11268)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(11272)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(11276)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(11280)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(11284)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(11288)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(11292)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(11296)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(11300)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(11304)
                DataAccess.ExecuteNonQuery(sSQL)
                sSQL = ResolveName(11308)
                DataAccess.ExecuteNonQuery(sSQL)
            End If

        Catch exSQL As SqlClient.SqlException
            ' Errors from the language loop, the ID lookup and the final group all reach these two
            ' handlers and share their suffixes, so the log does not tell them apart.
            GlobalState.LogError(exSQL.Source & ResolveName(11312), exSQL.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source & ResolveName(11316), ex.Message, "")
        Finally

            ' Reached only when control gets to the last Try. It is not reached on the early exit
            ' at 142 or after End at 212.
            GlobalState.DatabaseReader.Close()
            ' When control reaches this Finally, clearing the parameters also removes any left by
            ' SeedDefaultRecords earlier in the same call.
            GlobalState.DatabaseCommand.Parameters.Clear()
            hshTable = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns False only when a row comes back and its column equals 0. No row gives True. An
    ''' exception is logged and the function ends without a Return, which gives False.
    ''' </summary>
    Public Function CheckActivationStatus() As Boolean
        Dim sSQL As String

        Try
            ' No parameters are added here. The command runs with whatever parameter list it
            ' currently holds, and the Finally empties that list afterwards.
            sSQL = ResolveName(11320)
            With GlobalState.DatabaseCommand
                .CommandType = CommandType.Text
                .CommandText = sSQL
                .Connection = GlobalState.DatabaseConnection

                ' ExecuteReader needs the shared connection to be open already; this method does
                ' not open it.
                GlobalState.DatabaseReader = .ExecuteReader

                If GlobalState.DatabaseReader.HasRows Then
                    GlobalState.DatabaseReader.Read()
                    ' Only the first row is read; any further rows are ignored.
                    If GlobalState.DatabaseReader.Item(ResolveName(11324)) = 0 Then
                        ' The column value is an Object compared with the Integer 0 at run time. A
                        ' value of 0 returns False here, and a value of 1 falls through to True.
                        Return False
                    End If
                End If
            End With
            ' Reached when there are no rows or the value is non-zero.
            Return True
        Catch exSQL As SqlClient.SqlException
            GlobalState.LogError(exSQL.Source, exSQL.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        Finally
            ' Runs after the Returns at 1843 and 1847 as well, so the shared reader is always
            ' closed.
            GlobalState.DatabaseReader.Close()
            ' This method adds no parameters, so this Clear only removes parameters left by an
            ' earlier caller.
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Function

    ''' <summary>
    ''' True when the query returns at least one row. Any exception is logged and returns False, so
    ''' a database error looks the same as a missing record.
    ''' </summary>
    Public Function RecordExists(ByVal iID As Integer) As Boolean
        Dim sSQL As String = ""

        Try
            With GlobalState.DatabaseCommand
                ' iID is an Integer, so CStr yields only digits and an optional minus sign in the
                ' SQL text.
                sSQL = ResolveName(11328) & CStr(iID) & ResolveName(11332)
                .CommandType = CommandType.Text
                .CommandText = sSQL
                .Connection = GlobalState.DatabaseConnection

                ' The reader stays open while the return value is decided. The Finally closes it
                ' after the Return has fixed the result.
                GlobalState.DatabaseReader = .ExecuteReader

                ' HasRows answers the question without calling Read.
                If GlobalState.DatabaseReader.HasRows Then
                    Return True
                End If
                ' Reached when the reader has no rows, that is, when no record matches iID.
                Return False
            End With
        Catch exSQL As SqlClient.SqlException
            GlobalState.LogError(exSQL.Source, exSQL.Message, "")
            Return False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        Finally
            GlobalState.DatabaseReader.Close()
            ' Nothing was added to the parameters here either, so this only clears what an earlier
            ' caller left.
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Function

    ''' <summary>
    ''' Writes twelve rows for one pay code, one per slot 1 to 12, each with its description. Codes
    ''' 9, 10 and 11 write nothing. Exceptions are logged here and not passed to the caller.
    ''' </summary>
    Public Sub SeedDefaultRecords(ByVal iPayCode As Integer)
        ' sDesc(12) declares indexes 0 to 12. The loop below reads only 0 to 11 through iCtr - 1,
        ' so index 12 is never used.
        Dim sDesc(12) As String
        ' Set to the same insert text on each of the twelve passes.
        Dim sSQL As String = ""

        Dim iCtr As Integer

        Try
            ' A code that matches no Case leaves every entry at Nothing. RunDatabaseUpgrades only
            ' passes 1 to 15.
            Select Case iPayCode
                ' Codes 1, 2, 3, 4, 6 and 7 share one description list. Slots 4 and 12 get empty
                ' text, and the other ten slots get ResolveName values.
                Case 1, 2, 3, 4, 6, 7
                    sDesc(0) = ResolveName(11336)
                    sDesc(1) = ResolveName(11340)
                    sDesc(2) = ResolveName(11344)
                    sDesc(3) = ""
                    sDesc(4) = ResolveName(11348)
                    sDesc(5) = ResolveName(11352)
                    sDesc(6) = ResolveName(11356)
                    sDesc(7) = ResolveName(11360)
                    sDesc(8) = ResolveName(11364)
                    sDesc(9) = ResolveName(11368)
                    sDesc(10) = ResolveName(11372)
                    sDesc(11) = ""
                ' Code 8 has its own list with the same shape: empty text in slots 4 and 12, and
                ' ResolveName values in the other ten.
                Case 8
                    sDesc(0) = ResolveName(11376)
                    sDesc(1) = ResolveName(11380)
                    sDesc(2) = ResolveName(11384)
                    sDesc(3) = ""
                    sDesc(4) = ResolveName(11388)
                    sDesc(5) = ResolveName(11392)
                    sDesc(6) = ResolveName(11396)
                    sDesc(7) = ResolveName(11400)
                    sDesc(8) = ResolveName(11404)
                    sDesc(9) = ResolveName(11408)
                    sDesc(10) = ResolveName(11412)
                    sDesc(11) = ""
                ' Code 5 gives text only to slot 1. Slots 2 to 12 get empty text, but all twelve
                ' rows are still inserted.
                Case 5
                    sDesc(0) = ResolveName(11416)
                    sDesc(1) = ""
                    sDesc(2) = ""
                    sDesc(3) = ""
                    sDesc(4) = ""
                    sDesc(5) = ""
                    sDesc(6) = ""
                    sDesc(7) = ""
                    sDesc(8) = ""
                    sDesc(9) = ""
                    sDesc(10) = ""
                    sDesc(11) = ""
                ' Codes 12, 13 and 14 each fill all twelve entries with empty text. Each therefore
                ' writes twelve rows with empty descriptions, rather than writing nothing as 9 to
                ' 11 do.
                Case 12
                    sDesc(0) = ""
                    sDesc(1) = ""
                    sDesc(2) = ""
                    sDesc(3) = ""
                    sDesc(4) = ""
                    sDesc(5) = ""
                    sDesc(6) = ""
                    sDesc(7) = ""
                    sDesc(8) = ""
                    sDesc(9) = ""
                    sDesc(10) = ""
                    sDesc(11) = ""
                Case 13
                    sDesc(0) = ""
                    sDesc(1) = ""
                    sDesc(2) = ""
                    sDesc(3) = ""
                    sDesc(4) = ""
                    sDesc(5) = ""
                    sDesc(6) = ""
                    sDesc(7) = ""
                    sDesc(8) = ""
                    sDesc(9) = ""
                    sDesc(10) = ""
                    sDesc(11) = ""
                Case 14
                    sDesc(0) = ""
                    sDesc(1) = ""
                    sDesc(2) = ""
                    sDesc(3) = ""
                    sDesc(4) = ""
                    sDesc(5) = ""
                    sDesc(6) = ""
                    sDesc(7) = ""
                    sDesc(8) = ""
                    sDesc(9) = ""
                    sDesc(10) = ""
                    sDesc(11) = ""
                ' Code 15 gives text to slots 1, 3 and 5 only; slot 3, for example, takes
                ' sDesc(2).
                Case 15
                    sDesc(0) = ResolveName(11420)
                    sDesc(1) = ""
                    sDesc(2) = ResolveName(11424)
                    sDesc(3) = ""
                    sDesc(4) = ResolveName(11428)
                    sDesc(5) = ""
                    sDesc(6) = ""
                    sDesc(7) = ""
                    sDesc(8) = ""
                    sDesc(9) = ""
                    sDesc(10) = ""
                    sDesc(11) = ""
            End Select

            ' Equivalent to skipping codes 9 to 11. Every other code goes through all twelve
            ' inserts.
            If Not (iPayCode = 9) And Not (iPayCode = 10) And Not (iPayCode = 11) Then
                ' Twelve passes, one per slot number. iCtr is both the slot value bound below and
                ' the source of the description index.
                For iCtr = 1 To 12
                    With GlobalState.DatabaseCommand
                        ' The insert text is the same on every pass; only the three parameter
                        ' values change.
                        sSQL = ResolveName(11432)
                        .CommandText = sSQL
                        .Connection = GlobalState.DatabaseConnection
                        .CommandType = CommandType.Text


                        Dim params As SqlClient.SqlParameterCollection = .Parameters

                        ' The shared command is reused for every slot, so the previous slot's
                        ' three parameters must be cleared before adding new ones.
                        params.Clear()
                        ' The pay code and slot are bound as Integers through AddWithValue, and
                        ' the description as a String.
                        params.AddWithValue(ResolveName(11436), iPayCode)
                        params.AddWithValue(ResolveName(11440), iCtr)
                        ' Slot iCtr takes description iCtr - 1: slot 1 uses sDesc(0), and slot 12
                        ' uses sDesc(11).
                        params.AddWithValue(ResolveName(11444), sDesc(iCtr - 1))
                        ' Only the local reference is cleared. The three parameters stay on the
                        ' command for the ExecuteNonQuery call that follows, and after the last
                        ' pass they remain until another method clears them.
                        params = Nothing

                        ' An exception on one slot stops the remaining slots for this code. Rows
                        ' already inserted stay.
                        .ExecuteNonQuery()
                    End With
                Next iCtr
            End If
        Catch exSQL As SqlClient.SqlException
            ' Both handlers log without the pay code value, so the log alone does not show which
            ' code was being seeded when the failure happened.
            GlobalState.LogError(exSQL.Source, exSQL.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
End Class
