''' <summary>
''' Moves guest check-in records between a Dictionary(Of Integer, String) keyed by field position
''' and the tblChildren table, using the shared AppState.DbConnection, and fills a checkbox grid
''' with the guests for one shift. LoadCheckInRecord reads one row into such a dictionary by column
''' ordinal. InsertCheckIn writes a dictionary as a new row and then runs follow-up commands keyed
''' on a ChildID it looks up afterwards. InsertGuestDetails writes a dictionary over an existing
''' row, and UpdateCheckInStatus runs two parameterized status statements for one child, plus a
''' third when cloud mode is on. Each public method catches its own exceptions, reports them through
''' AppState.HandleError with the _MethodName prefix set in the constructor, and does not rethrow.
''' </summary>
Public Class CheckInRepository
    ''' <summary>
    ''' Prefix for every error context passed to AppState.HandleError; each method appends its own
    ''' tag, such as subCreateRecord, so the log shows which operation failed.
    ''' </summary>
    Private _MethodName As String
    ''' <summary>
    ''' Reads the prefix from the message table once per instance, so all error reports from one
    ''' instance share the same text.
    ''' </summary>
    Sub New()
        _MethodName = ELTETIXMessages("Messages", "Msg_67392")
    End Sub
    ''' <summary>
    ''' Brackets a name for SQL Server by doubling each closing bracket and then wrapping the
    ''' result, so a name like a]b becomes [a]]b] and its bracket cannot close the identifier early.
    ''' InsertCheckIn uses it to splice sCheckInUpdateBy in as the database part of a three-part
    ''' table name.
    ''' </summary>
    Private Shared Function QuoteIdentifier(ByVal sName As String) As String
        Return "[" & Replace(sName, "]", "]]") & "]"
    End Function
    ''' <summary>
    ''' Inserts one guest row built from dicCheckInGuest, then looks up a ChildID from tblChildren
    ''' in the database named by sCheckInUpdateBy and runs one or two follow-up commands with that
    ''' ID. Keys are field positions, not column names: key 0 feeds ChildBuildingID, keys 2 to 13
    ''' feed the update, date, name and contact fields, and so on up to key 90. Every key read must
    ''' be present, or the KeyNotFoundException sends the method to the Catch before anything is
    ''' written.
    ''' </summary>
    Public Sub InsertCheckIn(ByVal sCheckInUpdateBy As String, ByVal dicCheckInGuest As Dictionary(Of Integer, String))

        'Use dicCheckInGuest as the data parameter
        Dim SQLCommand As SqlClient.SqlCommand
        ' Starts as Nothing so the Finally block can tell whether ExecuteReader ever ran.
        Dim SQLDataReader As SqlClient.SqlDataReader = Nothing
        ' Holds whichever statement text was built last; the Catch passes it to HandleError, so a
        ' failure during the follow-up commands logs that command rather than the INSERT.
        Dim SQL As String = ""
        Dim iChildID As Integer = 0

        Try
            ' The target table is AppState.TempFolder followed by tblChildren, placed after the
            ' statement prefix from the message table, so the insert goes wherever TempFolder
            ' points. OUTPUT Inserted.ChildID makes the INSERT return the new key as a result set,
            ' which is why the command is run with ExecuteReader.
            SQL = ELTETIXMessages("Messages", "Msg_00272") & AppState.TempFolder & "tblChildren (ChildBuildingID, FacNGroupQID, ChildReferenceName, ChildClientID, ChildUpdateBy, ChildUpdateDate, ChildCreateDate, ChildFirstName, ChildLastName, ChildGrade, ChildStartDate, MailOK, NewsLetterOK, EmailAddress, CellPhone, CellPhoneOK, CurrentHours, HighSchool, SchoolShiftID, SchoolBusID, FacShift1sID, FacShift2sID, FacShift3sID, OtherCustomQuestion1ID, OtherCustomQuestion2ID, OtherCustomQuestion3ID, FacMPField1sID, FacMPField2sID, FacMPField3sID, CusID, EEmailAddress, FatherFirstName, FatherLastName, FatherGrade, FatherStartDate, FEmailAddress, FCellPhone, FCellPhoneOK, MotherFirstName, MotherLastName, MotherGrade, MotherStartDate, MEmailAddress, MCellPhone, MCellPhoneOK, RefereeFirstName, RefereeLastName, CurrentHourlyPay, CurrentHourlyPayFacID, StopAgreeID, SchoolShiftOtherDesc, MailingCityStateZipID, StateHSGradeName, LegacyDate, LegacyBy, LegacyOrgID) OUTPUT Inserted.ChildID VALUES (@ChildBuildingID, @FacNGroupQID, @ChildReferenceName, @ChildClientID, @ChildUpdateBy, @ChildUpdateDate, @ChildCreateDate, @ChildFirstName, @ChildLastName, @ChildGrade, @ChildStartDate, @MailOK, @NewsLetterOK, @EmailAddress, @CellPhone, @CellPhoneOK, @CurrentHours, @HighSchool, @SchoolShiftID, @SchoolBusID, @FacShift1sID, @FacShift2sID, @FacShift3sID, @OtherCustomQuestion1ID, @OtherCustomQuestion2ID, @OtherCustomQuestion3ID, @FacMPField1sID, @FacMPField2sID, @FacMPField3sID, @CusID, @EEmailAddress, @FatherFirstName, @FatherLastName, @FatherGrade, @FatherStartDate, @FEmailAddress, @FCellPhone, @FCellPhoneOK, @MotherFirstName, @MotherLastName, @MotherGrade, @MotherStartDate, @MEmailAddress, @MCellPhone, @MCellPhoneOK, @RefereeFirstName, @RefereeLastName, @CurrentHourlyPay, @CurrentHourlyPayFacID, @StopAgreeID, @SchoolShiftOtherDesc, @MailingCityStateZipID, @StateHSGradeName, @LegacyDate, @LegacyBy, @LegacyOrgID)"
            SQLCommand = New SqlClient.SqlCommand
            With SQLCommand
                .CommandText = SQL
                .CommandType = CommandType.Text
                ' Runs on the shared application connection; this method neither opens nor closes
                ' it, so the connection must already be open when the command executes.
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                With .Parameters
                    .Clear()
                    .AddWithValue("@ChildBuildingID", dicCheckInGuest(0))
                    ' The entry is compared with 0 as a number, so it must parse as one. A value
                    ' of 0 or below is stored as NULL and a positive value is passed as its text:
                    ' "0" gives NULL and "17" gives "17". A non-numeric entry makes the comparison
                    ' throw and sends the method to the Catch.
                    .AddWithValue("@FacNGroupQID", IIf(dicCheckInGuest(1) > 0, dicCheckInGuest(1), DBNull.Value))
                    ' Keys 89 and 90 follow the same rule: positive values pass through, and zero
                    ' or negative values become NULL.
                    .AddWithValue("@ChildReferenceName", IIf(dicCheckInGuest(89) > 0, dicCheckInGuest(89), DBNull.Value))
                    .AddWithValue("@ChildClientID", IIf(dicCheckInGuest(90) > 0, dicCheckInGuest(90), DBNull.Value))
                    .AddWithValue("@ChildUpdateBy", dicCheckInGuest(2))
                    .AddWithValue("@ChildUpdateDate", dicCheckInGuest(3))
                    .AddWithValue("@ChildCreateDate", dicCheckInGuest(4))
                    .AddWithValue("@ChildFirstName", dicCheckInGuest(5))
                    .AddWithValue("@ChildLastName", dicCheckInGuest(6))
                    .AddWithValue("@ChildGrade", dicCheckInGuest(7))
                    .AddWithValue("@ChildStartDate", dicCheckInGuest(8))
                    .AddWithValue("@MailOK", dicCheckInGuest(9))
                    .AddWithValue("@NewsLetterOK", dicCheckInGuest(10))
                    .AddWithValue("@EmailAddress", dicCheckInGuest(11))
                    .AddWithValue("@CellPhone", dicCheckInGuest(12))
                    .AddWithValue("@CellPhoneOK", dicCheckInGuest(13))
                    ' Keys 14, 19, 24, 34, 39, 44, 49, 59 and 64 are skipped in this run of text
                    ' fields; they are added near the end as numbers through Val.
                    .AddWithValue("@CurrentHours", dicCheckInGuest(15))
                    .AddWithValue("@HighSchool", dicCheckInGuest(16))
                    .AddWithValue("@SchoolShiftID", dicCheckInGuest(17))
                    .AddWithValue("@SchoolBusID", dicCheckInGuest(18))
                    .AddWithValue("@FacShift1sID", dicCheckInGuest(20))
                    .AddWithValue("@FacShift2sID", dicCheckInGuest(21))
                    .AddWithValue("@FacShift3sID", dicCheckInGuest(22))
                    .AddWithValue("@OtherCustomQuestion1ID", dicCheckInGuest(23))
                    .AddWithValue("@OtherCustomQuestion2ID", dicCheckInGuest(25))
                    .AddWithValue("@OtherCustomQuestion3ID", dicCheckInGuest(26))
                    .AddWithValue("@FacMPField1sID", dicCheckInGuest(27))
                    .AddWithValue("@FacMPField2sID", dicCheckInGuest(28))
                    .AddWithValue("@FacMPField3sID", dicCheckInGuest(29))
                    .AddWithValue("@CusID", dicCheckInGuest(30))
                    .AddWithValue("@EEmailAddress", dicCheckInGuest(31))
                    .AddWithValue("@FatherFirstName", dicCheckInGuest(32))
                    .AddWithValue("@FatherLastName", dicCheckInGuest(33))
                    .AddWithValue("@FatherGrade", dicCheckInGuest(35))
                    .AddWithValue("@FatherStartDate", dicCheckInGuest(36))
                    .AddWithValue("@FEmailAddress", dicCheckInGuest(37))
                    .AddWithValue("@FCellPhone", dicCheckInGuest(38))
                    .AddWithValue("@FCellPhoneOK", dicCheckInGuest(40))
                    .AddWithValue("@MotherFirstName", dicCheckInGuest(41))
                    .AddWithValue("@MotherLastName", dicCheckInGuest(42))
                    ' Some parameter names come from the message table instead of being written
                    ' inline. Any @name in the statement that has no matching parameter makes SQL
                    ' Server reject the command.
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_67564"), dicCheckInGuest(43))
                    .AddWithValue("@MotherGrade", dicCheckInGuest(45))
                    .AddWithValue("@MotherStartDate", dicCheckInGuest(46))
                    .AddWithValue("@MEmailAddress", dicCheckInGuest(47))
                    .AddWithValue("@MCellPhone", dicCheckInGuest(48))
                    .AddWithValue("@MCellPhoneOK", dicCheckInGuest(50))
                    .AddWithValue("@RefereeFirstName", dicCheckInGuest(51))
                    .AddWithValue("@RefereeLastName", dicCheckInGuest(52))
                    .AddWithValue("@CurrentHourlyPay", dicCheckInGuest(53))
                    .AddWithValue("@CurrentHourlyPayFacID", dicCheckInGuest(54))
                    .AddWithValue("@StopAgreeID", dicCheckInGuest(55))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_67608"), dicCheckInGuest(56))
                    .AddWithValue("@SchoolShiftOtherDesc", dicCheckInGuest(57))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_67616"), dicCheckInGuest(58))
                    .AddWithValue("@LegacyBy", dicCheckInGuest(60))
                    .AddWithValue("@LegacyOrgID", dicCheckInGuest(61))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_67628"), dicCheckInGuest(62))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_67632"), dicCheckInGuest(63))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_67636"), dicCheckInGuest(65))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_67640"), dicCheckInGuest(66))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_67644"), dicCheckInGuest(67))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_67648"), dicCheckInGuest(68))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_67652"), dicCheckInGuest(69))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_67656"), dicCheckInGuest(71))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_67660"), dicCheckInGuest(70))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_67664"), dicCheckInGuest(72))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_67668"), dicCheckInGuest(73))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_67672"), dicCheckInGuest(74))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_67676"), dicCheckInGuest(75))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_67680"), dicCheckInGuest(76))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_67684"), dicCheckInGuest(77))
                    ' Key 78 is read with Val and then CInt, so "1" gives 1, "abc" gives 0 and
                    ' "2.6" rounds to 3. LoadCheckInRecord fills this key with "1" or "0".
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_67688"), CInt(Val(dicCheckInGuest(78))))
                    ' Key 79 is written as its formatted date text. It becomes NULL when it is not
                    ' a date, or when FormatDate returns the same text as the message entry
                    ' compared here.
                    If IsDate(dicCheckInGuest(79)) = True Then
                        If DateFormatting.FormatDate(dicCheckInGuest(79), False, True, True) = ELTETIXMessages("Messages", "Msg_67692") Then
                            .AddWithValue("@StateHSGradeName", DBNull.Value)
                        Else
                            .AddWithValue("@StateHSGradeName", DateFormatting.FormatDate(dicCheckInGuest(79), False, True, True))
                        End If
                    Else
                        .AddWithValue("@StateHSGradeName", DBNull.Value)
                    End If
                    ' Key 80 follows the same date-or-NULL rule for @LegacyDate.
                    If IsDate(dicCheckInGuest(80)) = True Then
                        If DateFormatting.FormatDate(dicCheckInGuest(80), False, True, True) = ELTETIXMessages("Messages", "Msg_67708") Then
                            .AddWithValue("@LegacyDate", DBNull.Value)
                        Else
                            .AddWithValue("@LegacyDate", DateFormatting.FormatDate(dicCheckInGuest(80), False, True, True))
                        End If
                    Else
                        .AddWithValue("@LegacyDate", DBNull.Value)
                    End If
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_67724"), dicCheckInGuest(81))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_67728"), dicCheckInGuest(82))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_67732"), dicCheckInGuest(83))
                    .AddWithValue("CitizenshipTitleID", dicCheckInGuest(84))
                    .AddWithValue("CitizenshipTypeID", dicCheckInGuest(85))
                    .AddWithValue("LegacySourceDBID", dicCheckInGuest(86))
                    .AddWithValue("LegacyRecordID", dicCheckInGuest(88))
                    ' Val returns a Double and never throws, so "12" is sent as 12 and non-numeric
                    ' text as 0.
                    .AddWithValue("@ChildRecordID", Val(dicCheckInGuest(14)))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_67756"), Val(dicCheckInGuest(19)))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_67760"), Val(dicCheckInGuest(24)))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_67764"), Val(dicCheckInGuest(34)))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_67768"), Val(dicCheckInGuest(39)))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_67772"), Val(dicCheckInGuest(44)))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_67776"), Val(dicCheckInGuest(49)))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_67780"), Val(dicCheckInGuest(59)))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_67784"), Val(dicCheckInGuest(64)))
                    .AddWithValue("LegacyTblDBID", Val(dicCheckInGuest(87)))
                    ' @ChildDBID gets a fixed text from the message table, not a dictionary value.
                    .AddWithValue("@ChildDBID", ELTETIXMessages("Messages", "Msg_67796"))
                    ' sCheckInUpdateBy is also passed here as a parameter value; below it is used
                    ' again, once as a database name and once inside quoted literals.
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_67800"), sCheckInUpdateBy)
                End With
                ' The reader holds the OUTPUT row with the new ChildID but is closed unread; the
                ' ID used below comes from a separate query. Closing it before the next commands
                ' matters, because an open reader on the shared connection blocks other commands
                ' on that connection unless multiple active result sets are enabled.
                SQLDataReader = .ExecuteReader
                SQLDataReader.Close()

                ' The database part of the name is sCheckInUpdateBy wrapped by QuoteIdentifier, so
                ' Site1 gives [Site1].dbo.tblChildren; the query prefix comes from the message
                ' table.
                SQL = ELTETIXMessages("Messages", "Msg_00280") & QuoteIdentifier(sCheckInUpdateBy) & ".dbo.tblChildren"
                ' CInt needs a numeric result. If the query returns text CInt cannot convert, the
                ' method ends in the Catch after the row has already been inserted.
                iChildID = CInt(DatabaseModule.QueryString(SQL))
                ' Built by concatenation: the integer ID goes in as digits, and single quotes in
                ' sCheckInUpdateBy are doubled, so O'Neil becomes O''Neil inside the quoted
                ' literal.
                SQL = ELTETIXMessages("Messages", "Msg_00284") & iChildID & ELTETIXMessages("Messages", "Msg_67816") & Replace(sCheckInUpdateBy, "'", "''") & ELTETIXMessages("Messages", "Msg_67820")
                DatabaseModule.ExecuteCommand(SQL)
                ' The cloud command runs only when cloud mode is on and only after the local
                ' command has succeeded, because any earlier exception skips it.
                If AppState.IsCloudEnabled = True Then
                    SQL = ELTETIXMessages("Messages", "Msg_67824") & iChildID & ELTETIXMessages("Messages", "Msg_67828") & Replace(sCheckInUpdateBy, "'", "''") & ELTETIXMessages("Messages", "Msg_67832")
                    DatabaseModule.ExecuteCommand(SQL)
                End If
                ' Exit Sub still runs the Finally block, so the reader and command references are
                ' released on this path too.
                Exit Sub
            End With
        Catch ex As System.Exception
            ' Reports with the subCreateRecord tag and the last statement text; the method then
            ' returns normally instead of rethrowing.
            AppState.HandleError(_MethodName & "subCreateRecord", ex.Message, SQL)
        Finally
            ' Closes the reader when an exception struck between ExecuteReader and the explicit
            ' Close. On the normal path the reader is closed a second time, which a SqlDataReader
            ' allows.
            If SQLDataReader IsNot Nothing Then SQLDataReader.Close()
            SQLCommand = Nothing
        End Try
    End Sub
    Public Sub InsertGuestDetails(ByVal sCheckInUpdateBy As String, ByVal iChildrenID As Integer, ByVal dicCheckInGuest As Dictionary(Of Integer, String))
        Dim SQLCommand As SqlClient.SqlCommand
        Dim SQLDataReader As SqlClient.SqlDataReader = Nothing
        Dim SQL As String = ""

        Try
            ' No TempFolder value is put before tblChildren here, unlike the insert.
            ' ChildCreateDate is missing from the SET list, so an existing creation date is kept.
            SQL = ELTETIXMessages("Messages", "Msg_00288") & "tblChildren SET ChildBuildingID = @ChildBuildingID, FacNGroupQID = @FacNGroupQID, ChildReferenceName = @ChildReferenceName, ChildClientID = @ChildClientID, ChildUpdateBy = @ChildUpdateBy, ChildUpdateDate = @ChildUpdateDate, ChildFirstName = @ChildFirstName, ChildLastName = @ChildLastName, ChildGrade = @ChildGrade, ChildStartDate = @ChildStartDate, MailOK = @MailOK, NewsLetterOK = @NewsLetterOK, EmailAddress = @EmailAddress, CellPhone = @CellPhone, CellPhoneOK = @CellPhoneOK, CurrentHours = @CurrentHours, HighSchool = @HighSchool, SchoolShiftID = @SchoolShiftID, SchoolBusID = @SchoolBusID, FacShift1sID = @FacShift1sID, FacShift2sID = @FacShift2sID, FacShift3sID = @FacShift3sID, OtherCustomQuestion1ID = @OtherCustomQuestion1ID, OtherCustomQuestion2ID = @OtherCustomQuestion2ID, OtherCustomQuestion3ID = @OtherCustomQuestion3ID, FacMPField1sID = @FacMPField1sID, FacMPField2sID = @FacMPField2sID, FacMPField3sID = @FacMPField3sID, CusID = @CusID, EEmailAddress = @EEmailAddress, FatherFirstName = @FatherFirstName, FatherLastName = @FatherLastName, FatherGrade = @FatherGrade, FatherStartDate = @FatherStartDate, FEmailAddress = @FEmailAddress, FCellPhone = @FCellPhone, FCellPhoneOK = @FCellPhoneOK, MotherFirstName = @MotherFirstName, MotherLastName = @MotherLastName, MotherGrade = @MotherGrade, MotherStartDate = @MotherStartDate, MEmailAddress = @MEmailAddress, MCellPhone = @MCellPhone, MCellPhoneOK = @MCellPhoneOK, RefereeFirstName = @RefereeFirstName, RefereeLastName = @RefereeLastName, CurrentHourlyPay = @CurrentHourlyPay, CurrentHourlyPayFacID = @CurrentHourlyPayFacID, StopAgreeID = @StopAgreeID, SchoolShiftOtherDesc = @SchoolShiftOtherDesc, MailingCityStateZipID = @MailingCityStateZipID, StateHSGradeName = @StateHSGradeName, LegacyDate = @LegacyDate, LegacyBy = @LegacyBy, LegacyOrgID = @LegacyOrgID WHERE ChildID = @ChildID"
            SQLCommand = New SqlClient.SqlCommand
            With SQLCommand
                .CommandText = SQL
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                With .Parameters
                    .Clear()
                    .AddWithValue("@ChildBuildingID", dicCheckInGuest(0))
                    .AddWithValue("@FacNGroupQID", dicCheckInGuest(2))
                    .AddWithValue("@ChildUpdateBy", dicCheckInGuest(3))
                    .AddWithValue("@ChildUpdateDate", dicCheckInGuest(4))
                    .AddWithValue("@ChildFirstName", dicCheckInGuest(5))
                    .AddWithValue("@ChildLastName", dicCheckInGuest(6))
                    .AddWithValue("@ChildGrade", dicCheckInGuest(7))
                    .AddWithValue("@ChildStartDate", dicCheckInGuest(8))
                    .AddWithValue("@MailOK", dicCheckInGuest(9))
                    .AddWithValue("@NewsLetterOK", dicCheckInGuest(10))
                    .AddWithValue("@EmailAddress", dicCheckInGuest(11))
                    .AddWithValue("@CellPhone", dicCheckInGuest(12))
                    .AddWithValue("@CellPhoneOK", dicCheckInGuest(13))
                    .AddWithValue("@CurrentHours", dicCheckInGuest(15))
                    .AddWithValue("@HighSchool", dicCheckInGuest(16))
                    .AddWithValue("@SchoolShiftID", dicCheckInGuest(17))
                    .AddWithValue("@SchoolBusID", dicCheckInGuest(18))
                    .AddWithValue("@FacShift1sID", dicCheckInGuest(20))
                    .AddWithValue("@FacShift2sID", dicCheckInGuest(21))
                    .AddWithValue("@FacShift3sID", dicCheckInGuest(22))
                    .AddWithValue("@OtherCustomQuestion1ID", dicCheckInGuest(23))
                    .AddWithValue("@OtherCustomQuestion2ID", dicCheckInGuest(25))
                    .AddWithValue("@OtherCustomQuestion3ID", dicCheckInGuest(26))
                    .AddWithValue("@FacMPField1sID", dicCheckInGuest(27))
                    .AddWithValue("@FacMPField2sID", dicCheckInGuest(28))
                    .AddWithValue("@FacMPField3sID", dicCheckInGuest(29))
                    .AddWithValue("@CusID", dicCheckInGuest(30))
                    .AddWithValue("@EEmailAddress", dicCheckInGuest(31))
                    .AddWithValue("@FatherFirstName", dicCheckInGuest(32))
                    .AddWithValue("@FatherLastName", dicCheckInGuest(33))
                    .AddWithValue("@FatherGrade", dicCheckInGuest(35))
                    .AddWithValue("@FatherStartDate", dicCheckInGuest(36))
                    .AddWithValue("@FEmailAddress", dicCheckInGuest(37))
                    .AddWithValue("@FCellPhone", dicCheckInGuest(38))
                    .AddWithValue("@FCellPhoneOK", dicCheckInGuest(40))
                    .AddWithValue("@MotherFirstName", dicCheckInGuest(41))
                    .AddWithValue("@MotherLastName", dicCheckInGuest(42))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_67992"), dicCheckInGuest(43))
                    .AddWithValue("@MotherGrade", dicCheckInGuest(45))
                    .AddWithValue("@MotherStartDate", dicCheckInGuest(46))
                    .AddWithValue("@MEmailAddress", dicCheckInGuest(47))
                    .AddWithValue("@MCellPhone", dicCheckInGuest(48))
                    .AddWithValue("@MCellPhoneOK", dicCheckInGuest(50))
                    .AddWithValue("@RefereeFirstName", dicCheckInGuest(51))
                    .AddWithValue("@RefereeLastName", dicCheckInGuest(52))
                    .AddWithValue("@CurrentHourlyPay", dicCheckInGuest(53))
                    .AddWithValue("@CurrentHourlyPayFacID", dicCheckInGuest(54))
                    .AddWithValue("@StopAgreeID", dicCheckInGuest(55))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_68036"), dicCheckInGuest(56))
                    .AddWithValue("@SchoolShiftOtherDesc", dicCheckInGuest(57))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_68044"), dicCheckInGuest(58))
                    .AddWithValue("@LegacyBy", dicCheckInGuest(60))
                    .AddWithValue("@LegacyOrgID", dicCheckInGuest(61))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_68056"), dicCheckInGuest(62))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_68060"), dicCheckInGuest(63))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_68064"), dicCheckInGuest(65))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_68068"), dicCheckInGuest(66))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_68072"), dicCheckInGuest(67))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_68076"), dicCheckInGuest(68))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_68080"), dicCheckInGuest(69))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_68084"), dicCheckInGuest(71))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_68088"), dicCheckInGuest(70))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_68092"), dicCheckInGuest(72))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_68096"), dicCheckInGuest(73))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_68100"), dicCheckInGuest(74))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_68104"), dicCheckInGuest(75))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_68108"), dicCheckInGuest(76))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_68112"), dicCheckInGuest(77))
                    ' Key 78 gets the same Val-then-CInt conversion as in InsertCheckIn.
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_68116"), CInt(Val(dicCheckInGuest(78))))
                    ' Keys 79 and 80 use the same date-or-NULL rule as the insert.
                    If IsDate(dicCheckInGuest(79)) = True Then
                        If DateFormatting.FormatDate(dicCheckInGuest(79), False, True, True) = ELTETIXMessages("Messages", "Msg_68120") Then
                            .AddWithValue("@StateHSGradeName", DBNull.Value)
                        Else
                            .AddWithValue("@StateHSGradeName", DateFormatting.FormatDate(dicCheckInGuest(79), False, True, True))
                        End If
                    Else
                        .AddWithValue("@StateHSGradeName", DBNull.Value)
                    End If
                    If IsDate(dicCheckInGuest(80)) = True Then
                        If DateFormatting.FormatDate(dicCheckInGuest(80), False, True, True) = ELTETIXMessages("Messages", "Msg_68136") Then
                            .AddWithValue("@LegacyDate", DBNull.Value)
                        Else
                            .AddWithValue("@LegacyDate", DateFormatting.FormatDate(dicCheckInGuest(80), False, True, True))
                        End If
                    Else
                        .AddWithValue("@LegacyDate", DBNull.Value)
                    End If
                    .AddWithValue("@ChildClientID", dicCheckInGuest(81))
                    .AddWithValue("@MailingCityStateZipID", dicCheckInGuest(82))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_68160"), dicCheckInGuest(83))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_68164"), dicCheckInGuest(84))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_68168"), dicCheckInGuest(85))
                    .AddWithValue("CitizenshipTitleID", dicCheckInGuest(86))
                    .AddWithValue("CitizenshipTypeID", dicCheckInGuest(87))
                    ' These numeric keys go through Val as in InsertCheckIn, so non-numeric text
                    ' becomes 0 instead of throwing.
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_68180"), Val(dicCheckInGuest(14)))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_68184"), Val(dicCheckInGuest(19)))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_68188"), Val(dicCheckInGuest(24)))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_68192"), Val(dicCheckInGuest(34)))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_68196"), Val(dicCheckInGuest(39)))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_68200"), Val(dicCheckInGuest(44)))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_68204"), Val(dicCheckInGuest(49)))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_68208"), Val(dicCheckInGuest(59)))
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_68212"), Val(dicCheckInGuest(64)))
                    ' Key 0, the building value, also chooses @AlwaysFromRegistration. Val("-1")
                    ' is -1 and selects the first message text, while "12" or a non-numeric "abc"
                    ' (Val gives 0) select the second.
                    If Val(dicCheckInGuest(0)) = -1 Then
                        .AddWithValue("@AlwaysFromRegistration", ELTETIXMessages("Messages", "Msg_68220"))
                    Else
                        .AddWithValue("@AlwaysFromRegistration", ELTETIXMessages("Messages", "Msg_68228"))
                    End If
                    .AddWithValue(ELTETIXMessages("Messages", "Msg_68232"), sCheckInUpdateBy)
                    ' @ChildID comes from the method argument, not the dictionary, and it alone
                    ' picks the row in the WHERE clause. An ID with no matching row updates
                    ' nothing and raises no error.
                    .AddWithValue("@ChildID", iChildrenID)
                End With
                ' Run through ExecuteReader; the reader is closed only by the Finally block, which
                ' Exit Sub still reaches.
                SQLDataReader = .ExecuteReader
                Exit Sub
            End With
        Catch ex As System.Exception
            ' Reports with the subUpdateRecord tag; SQL here is either empty or the UPDATE text,
            ' since that is the only statement built.
            AppState.HandleError(_MethodName & "subUpdateRecord", ex.Message, SQL)
        Finally
            If SQLDataReader IsNot Nothing Then SQLDataReader.Close()
            SQLCommand = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Queries the guests for one shift and binds them to grdGrid as a checkbox list. The query
    ''' rows are copied into a five-column typed table, the grid is reset and bound, a checkbox
    ''' column is put in front, and every column except the checkbox is made read-only.
    ''' </summary>
    Public Sub PopulateGuestGrid(ByVal sCheckInUpdateBy As String, ByRef grdGrid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, ByVal iFacShift1sID As Integer)
        Dim SQLAdapter As SqlClient.SqlDataAdapter
        Dim dtResults, dtTmp As DataTable
        Dim i As Integer
        Dim dr As DataRow
        Dim sql As String = ""
        Dim dgc As DataGridViewColumn
        Dim _ex As Exception

        Try
            dtResults = New DataTable
            ' sCheckInUpdateBy is placed inside a quoted literal with its single quotes doubled;
            ' iFacShift1sID is an Integer, so it goes in as digits only.
            sql = ELTETIXMessages("Messages", "Msg_00292") & Replace(sCheckInUpdateBy, "'", "''") & ELTETIXMessages("Messages", "Msg_00296") & iFacShift1sID & ELTETIXMessages("Messages", "Msg_00300")
            SQLAdapter = New SqlClient.SqlDataAdapter(sql, AppState.DbConnection)
            dtTmp = New DataTable
            ' Fill opens the shared connection itself if it is closed and closes it again
            ' afterwards, and leaves it open if it was already open.
            SQLAdapter.Fill(dtTmp)

            ' The typed columns decide conversion. A source value that cannot convert to Long
            ' throws on assignment and ends the method in the Catch, before any change to the
            ' grid.
            dtResults.Columns.Add("ChildBuildingID", GetType(String))
            dtResults.Columns.Add("ChildFirstName", GetType(String))
            dtResults.Columns.Add("ChildClientID", GetType(Long))
            dtResults.Columns.Add("FacShift1sID", GetType(Long))
            dtResults.Columns.Add("ChildrenID", GetType(Long))
            ' Copying starts at row 0, so every fetched row is kept; an empty result gives an
            ' empty grid that still shows its headers.
            Dim iTest As Integer = 0
            For i = iTest To dtTmp.Rows.Count - 1
                dr = dtResults.NewRow
                ' Both the source and target column names come from the message table. A name
                ' missing from either table throws and ends the fill in the Catch.
                dr(ELTETIXMessages("Messages", "Msg_00304")) = dtTmp.Rows(i).Item(ELTETIXMessages("Messages", "Msg_00308"))
                dr(ELTETIXMessages("Messages", "Msg_00312")) = dtTmp.Rows(i).Item(ELTETIXMessages("Messages", "Msg_00316"))
                dr(ELTETIXMessages("Messages", "Msg_00320")) = dtTmp.Rows(i).Item(ELTETIXMessages("Messages", "Msg_00324"))
                dr(ELTETIXMessages("Messages", "Msg_00328")) = dtTmp.Rows(i).Item(ELTETIXMessages("Messages", "Msg_00332"))
                dr(ELTETIXMessages("Messages", "Msg_00336")) = dtTmp.Rows(i).Item(ELTETIXMessages("Messages", "Msg_00340"))
                dtResults.Rows.Add(dr)
            Next
            With grdGrid
                ' Unbinding and clearing first removes the columns from an earlier call, including
                ' the checkbox column, so repeated calls do not stack extra columns.
                .DataSource = Nothing
                .Columns.Clear()
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .AllowUserToResizeColumns = False
                .BackgroundColor = Color.White
                .RowsDefaultCellStyle.BackColor = Color.White
                .AlternatingRowsDefaultCellStyle.BackColor = Color.MintCream
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .MultiSelect = False
                .BackgroundColor = Color.White


                ' Binding generates one column per table column in table order, at indexes 0 to 4
                ' before the insert below.
                .DataSource = dtResults
                ' Inserting the checkbox at index 0 moves each bound column up by one: 1 is
                ' ChildBuildingID, 2 ChildFirstName, 3 ChildClientID, 4 FacShift1sID and 5
                ' ChildrenID. The index-based settings below rely on this order.
                .Columns.Insert(0, New ComponentFactory.Krypton.Toolkit.KryptonDataGridViewCheckBoxColumn)

                .Columns(0).Width = 20
                ' Only the checkbox column stays editable, so the user can tick rows but cannot
                ' change their data.
                For Each dgc In grdGrid.Columns
                    If dgc.Index <> 0 Then dgc.ReadOnly = True
                Next
                .Columns(1).Visible = True
                ' Hides the ID columns 3 to 5; their values stay in each bound row even though
                ' they are not shown.
                .Columns(3).Visible = False
                .Columns(4).Visible = False
                .Columns(5).Visible = False
                .Columns(1).Width = 100

                ' Column 2 takes the width returned by SalesHelpers.CalculateGridRemainingWidth
                ' for this grid, column 2 and 12. It is set after the other widths and visibility
                ' are fixed.
                .Columns(2).Width = SalesHelpers.CalculateGridRemainingWidth(grdGrid, 2, 12)

                ' Sorting is turned off for the two columns named by these message entries.
                .Columns(ELTETIXMessages("Messages", "Msg_00352")).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(ELTETIXMessages("Messages", "Msg_00356")).SortMode = DataGridViewColumnSortMode.NotSortable

            End With
        Catch ex As Exception
            _ex = ex
            AppState.HandleError(_MethodName & "subPopulateChildrenGrid", _ex.Message, sql)
        Finally
            ' Only the local references are dropped; the DataTable bound to the grid stays alive
            ' through DataSource.
            SQLAdapter = Nothing
            dtTmp = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Runs two parameterized statements from the message table for one child, reusing one
    ''' SqlCommand, then a concatenated cloud statement when cloud mode is on. Returns True only
    ''' when every statement ran without an exception. On any exception it stops, reports and
    ''' returns False, and statements that already ran stay applied.
    ''' </summary>
    Public Function UpdateCheckInStatus(ByVal sCheckInUpdateBy As String, ByVal iChildID As Integer) As Boolean
        Dim SQLCommand As SqlClient.SqlCommand
        Dim sql As String = ""
        Dim _ex As Exception

        Try
            SQLCommand = New SqlClient.SqlCommand

            With SQLCommand
                ' Each statement gets the same two parameters, @ChildID and @ClearedBy, with
                ' sCheckInUpdateBy as the value of @ClearedBy.
                sql = ELTETIXMessages("Messages", "Msg_00360")
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .CommandText = sql
                With .Parameters
                    .Clear()
                    .AddWithValue("@ChildID", iChildID)
                    .AddWithValue("@ClearedBy", sCheckInUpdateBy)
                End With
                ' ExecuteNonQuery needs the shared connection to be open already; this method
                ' never opens it.
                .ExecuteNonQuery()

                sql = ELTETIXMessages("Messages", "Msg_00364")
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .CommandText = sql
                ' Parameters are cleared and added again because the command object is reused, so
                ' the second statement starts from a fresh pair of values.
                With .Parameters
                    .Clear()
                    .AddWithValue("@ChildID", iChildID)
                    .AddWithValue("@ClearedBy", sCheckInUpdateBy)
                End With
                .ExecuteNonQuery()
            End With
            If AppState.IsCloudEnabled = True Then
                ' Concatenated rather than parameterized: the ID goes in as digits, and single
                ' quotes in sCheckInUpdateBy are doubled before it is placed in the literal.
                sql = ELTETIXMessages("Messages", "Msg_68352") & iChildID & ELTETIXMessages("Messages", "Msg_68356") & Replace(sCheckInUpdateBy, "'", "''") & ELTETIXMessages("Messages", "Msg_68360")
                DatabaseModule.ExecuteCommand(sql)
            End If
            Return True
        Catch ex As Exception
            _ex = ex
            ' Reports with an empty statement text, so the log does not show which of the three
            ' statements failed.
            AppState.HandleError(_MethodName & "IsProgrammedAndActive", _ex.Message, "")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Reads the first row returned for iGuestID into a dictionary keyed by column ordinal, turning
    ''' NULLs into empty strings, then overwrites key 78 with "1" or "0" from the IsFakeGuest flag.
    ''' Returns Nothing when no row matches or when anything throws, so callers must check for
    ''' Nothing before indexing. Keys 0 to 91 cover every key InsertCheckIn reads, and key 78 comes
    ''' back in the 1/0 form that InsertCheckIn converts with CInt(Val(...)).
    ''' </summary>
    Public Function LoadCheckInRecord(ByVal iGuestID As Integer) As Dictionary(Of Integer, String)
        Dim SQLDataReader As SqlClient.SqlDataReader = Nothing
        Dim SQLCommand As SqlClient.SqlCommand
        Dim SQL As String = ""
        Dim _ex As Exception
        Dim dicGuestInfo As Dictionary(Of Integer, String)

        Try
            ' The statement is the message prefix, then AppState.TempFolder, then the message
            ' suffix, the same TempFolder placement InsertCheckIn uses for its table. @ChildID is
            ' its only parameter.
            SQL = ELTETIXMessages("Messages", "Msg_00368") & AppState.TempFolder & ELTETIXMessages("Messages", "Msg_00372")
            If SQL <> "" Then
                SQLCommand = New SqlClient.SqlCommand
                With SQLCommand
                    .CommandText = SQL
                    .CommandType = CommandType.Text
                    .Connection = AppState.DbConnection
                    With .Parameters
                        .Clear()
                        .AddWithValue("@ChildID", iGuestID)
                    End With
                    SQLDataReader = .ExecuteReader
                    ' Only the first row is read; any further rows returned for the same ID are
                    ' ignored.
                    If SQLDataReader.HasRows = True Then
                        SQLDataReader.Read()
                        dicGuestInfo = New Dictionary(Of Integer, String)
                        Dim i As Integer = 0
                        ' Copies ordinals 0 through 91, which is 92 values. A result with fewer
                        ' columns throws IndexOutOfRangeException at the first missing ordinal,
                        ' and the method returns Nothing.
                        Do
                            If IsDBNull(SQLDataReader(i)) = True Then
                                dicGuestInfo(i) = ""
                            Else
                                ' CStr formats numbers, dates and booleans with the current
                                ' culture; for example, a bit column becomes "True" or "False".
                                dicGuestInfo(i) = CStr(SQLDataReader(i))
                            End If
                            i += 1
                        Loop Until i > 91
                        ' Key 78 is replaced after the loop: NULL gives "0", True gives "1" and
                        ' False gives "0", the numeric text InsertCheckIn expects for that key.
                        If IsDBNull(SQLDataReader(ELTETIXMessages("Messages", "Msg_00376"))) = True Then
                            dicGuestInfo(78) = CStr(0)
                        Else
                            dicGuestInfo(78) = CStr(IIf(SQLDataReader("IsFakeGuest") = True, 1, 0))
                        End If
                        Return dicGuestInfo
                    End If
                End With
            End If
            ' Reached when the reader has no rows.
            Return Nothing
        Catch ex As Exception
            _ex = ex
            AppState.HandleError(_MethodName & "dicGetGuestInformation", _ex.Message, "")
            Return Nothing
        Finally
            ' Closes the reader on every path, including after the Return inside the Try.
            If SQLDataReader IsNot Nothing Then SQLDataReader.Close()
            SQLCommand = Nothing
        End Try
    End Function
End Class
