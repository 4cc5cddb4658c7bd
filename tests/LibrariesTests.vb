' Exercises the library's mail, connection, backup, booking-rule and inventory classes on a
' machine without SQL Server, so most cases follow each class's own error path.
' ClosingMessageBoxes wraps calls that report errors in a message box: it closes every open form
' on each tick and counts the closures in mintBoxesClosed, which the tests read afterwards.
' SetServerKey writes the registry values that a DatabaseConnection reads.
' ConnectThroughABrowserHere plays both the browser service and a bare TCP server, so a connection
' attempt can be followed from the network side.
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports ELTETIX.Libraries

''' <summary>
''' Tests of part 002 (ELTETIX.Libraries). SQL Server is not on this machine, so the jobs that
''' need it are checked along their own error paths; their message boxes are closed by a timer.
''' </summary>
Public Class LibrariesTests

    ''' <summary>
    ''' Number of forms closed during the most recent ClosingMessageBoxes call. It is reset at the
    ''' start of each call, so reading it afterwards tells whether that one call showed anything.
    ''' </summary>
    Private mintBoxesClosed As Integer

    ''' <summary>
    ''' Runs work while a timer closes every form it opens (the MsgBox of Globals.displayError).
    ''' </summary>
    Private Function ClosingMessageBoxes(Of T)(ByVal work As Func(Of T)) As T
        mintBoxesClosed = 0
        ' Returning from inside Using disposes the timer once work has finished. Ticks only fire
        ' while work pumps messages, as a modal box does.
        Using closer As New Timer With {.Interval = 100}
            AddHandler closer.Tick, Sub()
                                        For Each box As Form In Application.OpenForms.Cast(Of Form).ToList()
                                            box.Close()
                                            mintBoxesClosed += 1
                                        Next
                                    End Sub
            closer.Start()
            Return work()
        End Using
    End Function

    Private Shared Sub SetServerKey(ByVal serverName As String, ByVal instanceName As String)
        Using key = Registry.LocalMachine.CreateSubKey("SOFTWARE\Fabrikam Lodging Suite")
            key.SetValue("ServerName", serverName)
            key.SetValue("InstanceName", instanceName)
        End Using
    End Sub

    <Fact>
    Public Sub EmailValidationAcceptsACommaSeparatedListAndBlank()
        Dim mail As New Email
        ' A list is valid when every entry in it is valid, and a blank string passes as giving no
        ' address at all.
        Assert.True(mail.isEmailAddressValid("guest@hotel.com, front.desk@mail.example.org"))
        Assert.True(mail.isEmailAddressValid("  "))
    End Sub

    <Fact>
    Public Sub SendingMailWithoutItsSettingsReturnsFalse()
        Dim mail As New Email
        Assert.False(ClosingMessageBoxes(Function() mail.SendEmail()))
    End Sub

    <Fact>
    Public Sub EmailValidationRejectsAListWithOneMalformedAddress()
        Dim mail As New Email
        Assert.False(mail.isEmailAddressValid("guest@hotel.com,not-an-address"))
        Assert.False(mail.isEmailAddressValid("guest@hotel"))
        ' The trailing comma leaves an empty last entry. That empty entry fails the whole list,
        ' even though a blank string on its own passes.
        Assert.False(mail.isEmailAddressValid("guest@hotel.com,"))
    End Sub

    ''' <summary>
    ''' Opens a connection while this machine answers as the SQL Server Browser and as a server
    ''' that speaks no TDS, so the open fails after the network step; returns the instance asked for.
    ''' </summary>
    Private Shared Function ConnectThroughABrowserHere(ByVal db As DatabaseConnection) As String
        ' Binding UDP port 1434, where clients ask the browser service for an instance's port,
        ' fails if that service already runs on this machine.
        Using browser As New Net.Sockets.UdpClient(1434)
            Dim server As New Net.Sockets.TcpListener(Net.IPAddress.Any, 0)
            server.Start()
            ' A program's start may have left the shared cloud flag on, which connects nowhere.
            db.IsCloudClient = False
            Dim opened As SqlConnection = New SqlConnection()
            ' The open runs on another thread because it blocks until the browser reply arrives.
            ' opened starts as a non-null connection, so the later Assert.Null proves that
            ' getSQLConnection returned Nothing.
            Dim opening As New Threading.Thread(Sub() opened = db.getSQLConnection())
            opening.Start()
            Dim client As Net.IPEndPoint = Nothing
            browser.Client.ReceiveTimeout = 60000
            Dim asked As Byte() = browser.Receive(client)
            ' The port is the one the system picked for the listener above. The three leading
            ' spaces only reserve room for the header written next.
            Dim reply = Text.Encoding.ASCII.GetBytes("   ServerName;X;InstanceName;X;IsClustered;No;Version;10.0;tcp;" & CType(server.LocalEndpoint, Net.IPEndPoint).Port & ";;")
            ' The header is byte 5, followed by the length of the text after the header in two
            ' bytes, low byte first. The text stays under 256 bytes, so the high byte is 0.
            reply(0) = 5 : reply(1) = CByte(reply.Length - 3) : reply(2) = 0
            browser.Send(reply, reply.Length, client)
            ' Poll takes microseconds, so 60000000 gives the client 60 seconds to follow the reply
            ' to the named port.
            Assert.True(server.Server.Poll(60000000, Net.Sockets.SelectMode.SelectRead), "the client never came to the port the browser named")
            ' Closing the accepted socket at once, before any login exchange, is what makes the
            ' open fail.
            server.AcceptTcpClient().Close()
            server.Stop()
            Assert.True(opening.Join(60000))
            Assert.Null(opened)
            ' Takes the bytes from index 1 to length-2, skipping the request's first byte and its
            ' final one.
            Return Text.Encoding.ASCII.GetString(asked, 1, asked.Length - 2)
        End Using
    End Function

    <Fact>
    Public Sub ConnectionPointsAtThisMachineWhenTheRegistrySaysFoxpro()
        SetServerKey("FOXPRO", "")
        Dim db As New DatabaseConnection
        ' No SQL Server runs here, so the connection fails along the code's own path.
        Assert.Equal("SQLEXPRESS", ConnectThroughABrowserHere(db), ignoreCase:=True)
        Assert.Equal(101, db.ErrorCode)
        Assert.Equal(Environment.MachineName, db.ServerName, ignoreCase:=True)
    End Sub

    <Fact>
    Public Sub ConnectionKeepsTheServerAndInstanceTheRegistryNames()
        SetServerKey("localhost", "HOTEL")
        Try
            Dim db As New DatabaseConnection
            Assert.Equal("HOTEL", ConnectThroughABrowserHere(db), ignoreCase:=True)
            Assert.Equal("localhost", db.ServerName)
        Finally
            ' Puts the key back to what the other connection test writes, so the order the tests
            ' run in doesn't change what later runs find.
            SetServerKey("FOXPRO", "")
        End Try
    End Sub

    <Fact>
    Public Sub BackupOfAnUnreachableServerEndsWithErrorCodeMinusOne()
        Dim working As String = IO.Path.Combine(IO.Path.GetTempPath(), "LibrariesTestsBackup")
        Dim backup As New BackupDatabase
        backup.BackupPath = working
        backup.DatabaseName = "Hotel"
        backup.DatabaseName_QUATAZA = "Gateway"
        backup.ServerName = Environment.MachineName
        backup.InstanceName = "SQLEXPRESS"
        backup.DatabaseVersion = "6.0.1.2"
        ' Every setting is filled in, so the failure comes from reaching the server rather than
        ' from a missing value.
        backup.ApplicationWorkingPath = working
        Assert.Equal(-1, backup.doBackUp())
        Assert.Equal(-1, backup.ErrorCode)
        Assert.NotEmpty(backup.ErrorMessage)
        Assert.Null(backup.BackupFile)
    End Sub

    <Fact>
    Public Sub BackupRestoreChecksItsSettingsInOrderBeforeConnecting()
        Dim backup As New BackupRestore
        ' With nothing set the code is -101. Once the server is set, the next missing setting
        ' gives -110, so the checks run one after another and stop at the first gap.
        Assert.False(backup.Backup())
        Assert.Equal(-101, backup.ErrorCode)
        backup.ServerName = "localhost"
        Assert.False(backup.Backup())
        Assert.Equal(-110, backup.ErrorCode)
    End Sub

    <Fact>
    Public Sub InventoryAndRuleRequestsBeforeTheMaxDateOrForRuleTypesSixToEightTouchNoDatabase()
        Dim crs As New InventoryRequests
        crs.MaxDate = #2/1/2026#
        ClosingMessageBoxes(Function()
                                ' Both date ranges end on 31 Jan, before MaxDate, and the third
                                ' call names rule type 6. None of the three calls may reach the
                                ' database, so no box gets closed.
                                crs.MakeInventoryRequest(#1/1/2026#, #1/31/2026#, 0, "")
                                crs.MakeBookingControlRuleRequest(#1/1/2026#, #1/31/2026#, 0, 1, "", 0)
                                crs.MakeBookingControlRuleRequest(#2/1/2026#, #2/28/2026#, 0, 6, "", 0)
                                Return True
                            End Function)
        Assert.Equal(0, mintBoxesClosed)
    End Sub

    <Fact>
    Public Sub EngineCheckKeepsOnlyTheEnginesThatTheRequestNames()
        Dim check = GetType(InventoryRequests).GetMethod("checkEngineName", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' Passing an array lets Invoke write a ByRef second argument back into args(1). For 1001
        ' against 1101, only the engines set in both are kept, giving 1001. For 1011 against 0100
        ' none are shared, so it returns False and leaves 0100 as it was.
        Dim args As Object() = {"1001", "1101"}
        Assert.True(CBool(check.Invoke(New InventoryRequests, args)))
        Assert.Equal("1001", args(1))
        args = New Object() {"1011", "0100"}
        Assert.False(CBool(check.Invoke(New InventoryRequests, args)))
        Assert.Equal("0100", args(1))
    End Sub

    <Fact>
    Public Sub BookingRuleCheckSkipsABookingWhoseDatesAndUnitTypeAreUnchanged()
        Dim rule As New BookingControlRule
        rule.CheckInID = 12
        rule.NewDateIn = #1/10/2026# : rule.OldDateIn = #1/10/2026#
        rule.NewDateOut = #1/12/2026# : rule.OldDateOut = #1/12/2026#
        rule.UnitTypeId = 3 : rule.OldUnitTypeID = 3
        ' Unchanged dates and unit type on check-in 12 answer False with no database call, which
        ' is why no box closer wraps this call.
        Assert.False(rule.isBookingControlRuleExist())
    End Sub

    <Fact>
    Public Sub BookingRuleCheckCountsAnUnreachableDatabaseAsABrokenRule()
        Dim rule As New BookingControlRule
        rule.NewDateIn = #1/10/2026#
        rule.NewDateOut = #1/12/2026#
        rule.UnitTypeId = 3
        ' CheckInID is left at 0, so the check goes to the database. The failed query is counted
        ' as a broken rule and reported in a box.
        Assert.True(ClosingMessageBoxes(Function() rule.isBookingControlRuleExist()))
        Assert.True(mintBoxesClosed > 0)
    End Sub

    <Fact>
    Public Sub ProductIdFollowsTheEnginesPeriodKind()
        Assert.Equal(2, BookingControlRule.getProductID(1))
        Assert.Equal(3, BookingControlRule.getProductID(2))
        Assert.Equal(4, BookingControlRule.getProductID(4))
        Assert.Equal(0, BookingControlRule.getProductID(7))
    End Sub

    <Fact>
    Public Sub OemInfoRestoresTheProductsOwnValues()
        Dim mail As New Email
        mail.ApplicationName = "Front Desk"
        Dim oem As New OemInfo
        ' The ApplicationName set on an Email above does not change what a new OemInfo reports.
        Assert.Equal("Employer Direct - v15", oem.ApplicationTitle)
        Assert.Equal("ZALDETIA Financial Data, Inc.", oem.CompanyName)
        Assert.Equal("support@eltetix.com", oem.SupportEmail)
    End Sub

    <Fact>
    Public Sub DatabaseVersionOfAClosedConnectionIsTheVersionError()
        Dim version As New VersionInformation(New SqlConnection())
        Assert.Equal(cVERSION_ERROR, version.BackEndVersion)
    End Sub

    <Fact>
    Public Sub UnitTypeInventoryWithoutADatabaseReportsAndReturnsNoTable()
        Dim inventory As New UnitTypeInventory
        inventory.MaxDate = #1/1/2026#
        ' The query's failure is shown in a box, and GetDataTable returns Nothing instead of a
        ' table.
        Assert.Null(ClosingMessageBoxes(Function() inventory.GetDataTable(#1/1/2026#, #1/7/2026#, False, 0)))
        Assert.True(mintBoxesClosed > 0)
    End Sub

    <Fact>
    Public Sub LoadingCircleRaisesRunningWhileItRuns()
        Using circle As New Global.ZALDETIA.Libraries.ProgressBar With {.RotationSpeed = 20}
            Dim steps As Integer = 0
            AddHandler circle.Running, Sub() steps += 1
            circle.Run()
            Dim until As Date = Now.AddSeconds(5)
            ' The loop pumps messages so the circle's timer can raise Running. It gives up after
            ' five seconds, leaving the step count to fail the assert.
            While steps < 3 AndAlso Now < until
                Application.DoEvents()
            End While
            circle.Stop()
            Assert.True(steps >= 3)
            Assert.False(circle.isRunning)
        End Using
    End Sub
End Class
