' Signs a user in through either a payment gateway object or a local password check, then copies
' that user's settings from the database into shared application state and records the sign-in. It
' also checks user-count, trial and database-version limits, and fills a grid from a query. Every
' query runs on the shared DbConnection, and SQL text, column names and messages all come from
' GetString2 lookups. The globals that ValidateCustomerAccess fills, such as the discount limits,
' display options and CurrentUserId, only hold the user's values after it succeeds. Failures go to
' HandleError with the errorSource prefix set in the constructor.
Imports System.Data.SqlClient
Imports ELTETIX.Libraries.Enumerations
Imports Reports.AppState
Imports Reports.SalesHelpers
Imports Reports.DatabaseModule
Imports Reports.ResourceStrings.StringTable

Public Class CheckoutService
    ''' <summary>
    ''' Prefix put before every HandleError location string in this class, so reported errors name
    ''' this service; it is set once in the constructor.
    ''' </summary>
    Dim errorSource As String
    Sub New()
        errorSource = GetString2(41028)
    End Sub

#Region "Private Procedures"

    'This procedure will initialize the appearance of the grid that lists who is logged in.
    Public Sub LoadGridData(ByVal eDGV As ComponentFactory.Krypton.Toolkit.KryptonDataGridView)
        Dim sql As String = GetString2(41032)
        Dim adapter As New SqlDataAdapter(sql, DbConnection)
        Dim dataSet As New DataSet
        Try
            With eDGV
                ' Unbinding and clearing columns first stops columns made by an earlier call from
                ' staying beside the newly generated ones when the grid is loaded again.
                .DataSource = Nothing
                .Columns.Clear()
                .ColumnHeadersVisible = False
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False 'This locks the columns they choose
                .AllowUserToResizeColumns = False
                .BackgroundColor = Color.White

                ' The table name passed to Fill must match the DataMember set below, or the grid
                ' has no table to bind to.
                adapter.Fill(dataSet, GetString2(41036))
                .DataSource = dataSet
                .DataMember = GetString2(41040)
                ' The first column is hidden. It is also the only column left writable by the loop
                ' below, so every visible column ends up read-only.
                .Columns(0).Visible = False
                .RowsDefaultCellStyle.BackColor = Color.White
                For Each col As DataGridViewColumn In .Columns
                    If col.Index <> 0 Then
                        col.ReadOnly = True
                    End If
                Next
            End With
        Catch ex As Exception
            ' Any failure, including a failed Fill, is reported rather than raised, so the caller
            ' gets no signal beyond the HandleError message.
            HandleError(errorSource & GetString2(41044), ex.Message, "")
        Finally
            adapter = Nothing
            dataSet = Nothing
        End Try
    End Sub

    'This procedure will log to the audit trail whether a user has logged on or off. It will also record their login and logoff
    'time. This information can be used in determining billing and licensing.
    Public Function ValidateCustomerAccess(ByVal userId As Integer, ByVal password As String, _
                         Optional ByVal useLocalLogin As Boolean = False) As Boolean
        Dim sql As String = ""
        Dim loginId As Integer = 0
        Dim reader As SqlDataReader = Nothing
        Dim command As SqlCommand = Nothing
        Dim parameters As Dictionary(Of String, String)
        Try
            parameters = New Dictionary(Of String, String)
            ' The gateway path and the local path both set loginId and CurrentUserId on success
            ' and return False on failure, so the code after them only runs for an accepted login.
            If useLocalLogin = False Then
                Dim gateway As New ZALDETIAPaymentGateway.ASIPG(GatewayAccount, ServerName, InstanceName, DatabaseNameAsipg, DatabaseUser, DatabasePassword, AppSettings.ShowParameters, ReferenceDate)
                Dim result As ZALDETIAPaymentGateway.ASIPG.Result = gateway.AuthenticateUser(GetString2(41048), GetString2(41052), userId, password, ReferenceDate)
                ' Only an error code of exactly zero counts as success, and the ID the gateway
                ' returns becomes the login ID.
                If result.ErrorCode = 0 Then 'NOTE: If you add additional errors to the ASIPG, make sure that the are less than zero for these to work correctly.
                    loginId = result.ID
                    CurrentUserId = loginId
                Else
                    Dim message As String = ""
                    message = SalesHelpers.GetErrorMessage(result.ErrorCode)
                    zaldetiaMsgBox.Show(message, AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)

                    ' For the Upgrade result, every open form is closed and the upgrade form is
                    ' shown before False is returned.
                    If result.ErrorCode = ZALDETIAPaymentGateway.ASIPG.Results.Upgrade Then
                        My.Forms.MainForm.CloseAllForms()
                        My.Forms.ShowUpgrade()
                    End If
                    Return False
                End If
            Else
                ' Trim drops leading and trailing spaces from the typed password before the
                ' comparison, so " x " and "x" are treated the same.
                If password.Trim = GetString2(41056) Then
                    loginId = 1 '-------this is the administrator
                    CurrentUserId = loginId
                Else
                    Return False
                End If
            End If
            If loginId > 0 Then
                If LicenseMode = 64 Then
                    ' When LicenseMode is 64, the two setup commands run only while the database
                    ' is still marked uninitialized.
                    If AppSettings.IsDatabaseInitialized = False Then
                        ExecuteCommand(GetString2(41060))
                        ExecuteCommand(GetString2(41064))
                    End If
                Else
                    sql = GetString2(41068) & DatabaseName & GetString2(41072)
                    '------here we check to see if the user is still logged on, is so, this logins terminal should then be skipped if it is the same terminal
                    sql = GetString2(41076) & DatabaseName & GetString2(41080)
                End If

                command = New SqlCommand
                With command
                    sql = GetString2(41084)

                    .CommandText = sql
                    .Connection = DbConnection
                    .CommandType = CommandType.Text
                    With .Parameters
                        .Clear()
                        .AddWithValue(GetString2(41088), userId)
                    End With
                    ' If the user query returns no rows, nothing is written and the function falls
                    ' through to its default False.
                    reader = .ExecuteReader
                    If reader.HasRows = True Then
                        ' Each row overwrites the same globals, so if several rows come back the
                        ' last one read decides the settings.
                        While reader.Read
                            DisabledMessage = reader(GetString2(41092))
                            ' The flag maps to 1 or 0. Fixed uses MaxDiscountPercent, and the other
                            ' type uses MaxDiscountAmount, so one of the two is always zero.
                            If IIf(reader(GetString2(41096)) = True, 1, 0) = gEnumDiscountLimitType.Fixed Then
                                MaxDiscountPercent = Val(reader(GetString2(41100)))
                                MaxDiscountAmount = 0
                            Else
                                MaxDiscountAmount = Val(reader(GetString2(41104)))
                                MaxDiscountPercent = 0
                            End If
                            ApiRetryCount = Val(reader(GetString2(41108)))
                            ContactPriority = Val(reader(GetString2(41112)))
                            IsDiscountAllowed = IIf(reader(GetString2(41116)) = True, True, False)
                            PriceLevel = Val(reader(GetString2(41120)))
                            IsSearchRegex = IIf(reader(GetString2(41124)) = 0, False, True)
                            StatusBarText = reader(GetString2(41128))
                            ' A value made only of spaces counts as empty here, so it leaves
                            ' IsProgressVisible False.
                            If StatusBarText.Trim <> "" Then
                                IsProgressVisible = True
                            Else
                                IsProgressVisible = False
                            End If
                            ' The stored value is scaled by 7, so a stored 2 becomes 14;
                            ' DefaultViewMode on the next line is scaled the same way.
                            VisibleColumns = reader(GetString2(41132)) * 7
                            DefaultViewMode = reader(GetString2(41136)) * 7
                            IsCodeDefault = reader(GetString2(41140))
                            IsAutoNumber = reader(GetString2(41144))
                            IsSidebarVisible = reader(GetString2(41148))
                            AlertLevel = reader(GetString2(41152))
                        End While

                        ' The reader must be closed before ExecuteNonQueryWithParameters runs,
                        ' because an open data reader on the shared connection would keep another
                        ' command from running on it.
                        reader.Close()
                        sql = GetString2(41156)
                        parameters.Clear()
                        parameters.Add(GetString2(41160), userId)
                        parameters.Add(GetString2(41164), My.Computer.Name)
                        parameters.Add(GetString2(41168), CurrentUserName)
                        parameters.Add(GetString2(41172), DisabledMessage)
                        ' Records the sign-in with the user ID, this machine's name, the current
                        ' user name and the DisabledMessage read above, and True is returned only
                        ' after this write.
                        ExecuteNonQueryWithParameters(sql, parameters)
                        Return True
                    End If
                End With
            Else
                Return False
            End If
        Catch sqlEx As SqlException
            HandleError(errorSource & GetString2(41176), sqlEx.Message, "")
            Return False
        Catch ex As Exception
            HandleError(errorSource & GetString2(41180), ex.Message, "")
            Return False
        Finally
            ' The reader is closed here too, because the early returns and exceptions can leave it
            ' open.
            If Not reader Is Nothing Then
                If Not reader.IsClosed Then reader.Close()
                reader = Nothing
            End If
            If Not command Is Nothing Then
                command = Nothing
            End If
            parameters = Nothing
        End Try
    End Function

    Public Function CheckLicenseLimits() As Boolean
        Dim sql As String = ""
        Dim reader As SqlDataReader = Nothing
        Dim command As SqlCommand = Nothing
        Dim databaseVersion As Integer
        Try

            command = New SqlCommand
            With command
                sql = GetString2(41184)

                .CommandText = sql
                .Connection = DbConnection
                .CommandType = CommandType.Text
                reader = .ExecuteReader
                If reader.HasRows = True Then
                    reader.Read()
                    ' A zero in this first column makes the method return False at once, before
                    ' any limit message is shown.
                    If reader(GetString2(41188)) = 0 Then Return False
                    ' The user-count check runs only when UserLimit is below 301. For example,
                    ' with a limit of 25 and a count of 30 the message is shown and
                    ' CloseConnectionAndExit is called; a limit of 301 or more skips the check.
                    If AppSettings.UserLimit < 301 Then
                        If reader(GetString2(41192)) > AppSettings.UserLimit Then
                            ' The message text has a placeholder that is replaced with AppTitle
                            ' before it is shown.
                            zaldetiaMsgBox.Show(GetString2(41196).Replace(GetString2(41200), AppTitle), AppTitle, MessageBoxButtons.OK, _
                                              MessageBoxIcon.Error)
                            CloseConnectionAndExit()
                        End If
                    End If
                End If
                ' The reused command needs its reader closed before the next ExecuteReader, since
                ' one connection cannot hold two open readers here.
                reader.Close()
                command.Parameters.Clear()
                ' The trial check runs only for a TrialLimit from 1 to 1000 inclusive; zero or
                ' anything above 1000 skips it.
                If (AppSettings.TrialLimit > 0 And AppSettings.TrialLimit < 1001) Then '---check link limit
                    sql = GetString2(41204)

                    .CommandText = sql
                    .Connection = DbConnection
                    .CommandType = CommandType.Text
                    reader = .ExecuteReader
                    If reader.HasRows = True Then
                        reader.Read()
                        If reader(GetString2(41208)) > AppSettings.TrialLimit Then
                            zaldetiaMsgBox.Show(GetString2(41212).Replace(GetString2(41216), AppTitle), AppTitle, MessageBoxButtons.OK, _
                              MessageBoxIcon.Error)
                            CloseConnectionAndExit()
                        End If
                    End If
                    reader.Close()
                    command.Parameters.Clear()
                End If

                'Note: We don't want to compare the backend version of the software with the frontend because there would 
                '      then have to be an update of the backend with every version. This is impractical. 
                If AppSettings.IsRegistered Then '------check database version
                    sql = GetString2(41220) & DatabaseName & GetString2(41224)
                    .CommandText = sql
                    .Connection = DbConnection
                    .CommandType = CommandType.Text
                    reader = .ExecuteReader
                    If reader.HasRows = True Then
                        reader.Read()
                        databaseVersion = reader(GetString2(41228))
                        ' Only a database version newer than the app's value blocks startup. For
                        ' example, database 12 against app 10 shows the message, while database 9
                        ' or 10 against app 10 passes.
                        If databaseVersion > AppSettings.DatabaseVersion Then
                            zaldetiaMsgBox.Show(GetString2(41232).Replace(GetString2(41236), AppTitle), AppTitle, MessageBoxButtons.OK, _
                              MessageBoxIcon.Error)
                            CloseConnectionAndExit()
                        End If
                    End If
                    reader.Close()
                    command.Parameters.Clear()

                End If
            End With
            ' True is reached only when no limit check returned or raised first. After an
            ' exception is caught, the function ends without a Return, so Visual Basic gives the
            ' default False.
            Return True
        Catch sqlEx As SqlException
            HandleError(errorSource & GetString2(41240), sqlEx.Message, "")
        Catch ex As Exception
            HandleError(errorSource & GetString2(41244), ex.Message, "")
        Finally
            If Not reader Is Nothing Then
                reader = Nothing
            End If
            If Not command Is Nothing Then
                command = Nothing
            End If

        End Try
    End Function

#End Region

End Class
