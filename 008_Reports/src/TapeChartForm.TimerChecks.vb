' Runs the tape chart form's timer checks and a set of helpers. The new-day timer compares the
' configured start time with the clock and, after a Yes/No prompt, opens the ledger dialog and
' reloads the day tree. The reminder timer asks the chart renderer for a period id and builds a
' notification popup from two queries. The hourly timer reruns a daily check and reloads floors.
' The other members load rate dictionaries, build report menu items from a text file and launch
' those reports by reflection, save the grid column order, and read per-user column flags.
' LoadCustomizedReports must fill _reportPaths before ReportMenuItemClick can resolve a menu tag.
Imports System.IO
Imports zaldetiaMessageBox
Imports ZALDETIA.Libraries
Imports ELTETIX.Libraries

Partial Public Class TapeChartForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' To trigger the advancing of the date in the tree
    ''' </summary>
    Private Sub CheckNewDay(sender As Object, e As EventArgs) Handles timerNewDay.Tick
        ' Each time comparison below uses the text after the first "|" of ToString(). If the text
        ' has no "|", IndexOf returns -1, so Substring(0) keeps the whole string.
        Try

            ' Without an open connection the tick does nothing and leaves the timer running, so a
            ' later tick retries.
            If AppState.DbConnection Is Nothing Then Exit Sub

            If AppState.DbConnection.State <> ConnectionState.Open Then Exit Sub

            ' When EndTime's text equals the tilde marker, the timer is switched off, and no path
            ' in this method turns it back on.
            If AppState.EndTime.ToString().Substring(AppState.EndTime.ToString().IndexOf("|") + 1) = "~~~~~~~~~~" Then
                timerNewDay.Enabled = False
                Exit Sub
            End If

            ' This branch uses the offset-adjusted clock and zaldetiaMsgBox. The other branch uses the
            ' raw clock and MessageBox.
            If AppSettings.ShowParameters Then
                Dim dtTreeViewDate As Date = Date.Now
                ' The offset-adjusted time drives both the start-time match and the next-day check
                ' in this branch.
                dtTreeViewDate = AppState.ApplyTimeOffset(dtTreeViewDate)

                If AppState.StartTime.ToString().Substring(AppState.StartTime.ToString().IndexOf("|") + 1) = dtTreeViewDate.ToString().Substring(dtTreeViewDate.ToString().IndexOf("|") + 1) Then
                    ' The timer is stopped before the modal prompt because the prompt's message
                    ' loop keeps dispatching ticks, and those ticks could raise a second prompt.
                    timerNewDay.Enabled = False
                    Dim iResponse As Integer = MessageBox.Show(Me, MessageCatalog.GetMessage(1048, ""), AppState.AppTitle, MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question)
                    ' Declining leaves the timer disabled, so this timer raises no more new-day
                    ' prompts until other code enables it.
                    If iResponse <> DialogResult.Yes Then
                        timerNewDay.Enabled = False
                        Exit Sub
                    End If
                    Dim bShowNewDay As Boolean = True
                    ' Example: ReferenceDate is the 10th at midnight, the adjusted clock reads the
                    ' 11th at 05:00, and EndTime's time is 06:00. TimeValue gives 05:00 < 06:00,
                    ' so bShowNewDay becomes False and the EndTime text is shown instead of the
                    ' ledger. Any other date, or a time at or after EndTime, proceeds.
                    If dtTreeViewDate.Date = AppState.ReferenceDate.AddDays(1) Then
                        If TimeValue(dtTreeViewDate.ToString().Substring(dtTreeViewDate.ToString().IndexOf("|") + 1)) < TimeValue(AppState.EndTime.ToString().Substring(AppState.EndTime.ToString().IndexOf("|") + 1)) Then bShowNewDay = False
                    End If

                    If bShowNewDay Then
                        'Proceed to a new day
                        If My.Forms.GuestLedgerForm2.ShowLedgerDialog() Then _chartRenderer.LoadCategoryTree(Me.trDisplayDays, Me.IconTreeView)
                    Else
                        zaldetiaMsgBox.Show("" & AppState.EndTime.ToString().Substring(AppState.EndTime.ToString().IndexOf("|") + 1) & "", AppState.AppTitle, MessageBoxIcon.Information)
                    End If

                    ' Re-enabled after either outcome, so the next start-time match can prompt
                    ' again.
                    timerNewDay.Enabled = True
                End If
            Else
                If AppState.StartTime.ToString().Substring(AppState.StartTime.ToString().IndexOf("|") + 1) = Now.ToString().Substring(Now.ToString().IndexOf("|") + 1) Then
                    timerNewDay.Enabled = False
                    Dim iResponse As Integer = MessageBox.Show(Me, MessageCatalog.GetMessage(1048, ""), AppState.AppTitle, MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question)
                    If iResponse <> DialogResult.Yes Then
                        timerNewDay.Enabled = False
                        Exit Sub
                    End If

                    ' Same rule as the offset branch, applied to the raw clock.
                    Dim bShowNewDay As Boolean = True
                    If Now.Date = AppState.ReferenceDate.AddDays(1) Then
                        If TimeValue(Now.ToString().Substring(Now.ToString().IndexOf("|") + 1)) < TimeValue(AppState.EndTime.ToString().Substring(AppState.EndTime.ToString().IndexOf("|") + 1)) Then bShowNewDay = False
                    End If

                    If bShowNewDay Then
                        'Proceed to a new day
                        If My.Forms.GuestLedgerForm2.ShowLedgerDialog() Then _chartRenderer.LoadCategoryTree(Me.trDisplayDays, Me.IconTreeView)
                    Else
                        MessageBox.Show(Me, "" & AppState.EndTime.ToString().Substring(AppState.EndTime.ToString().IndexOf("|") + 1) & "", AppState.AppTitle, MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                    End If

                    timerNewDay.Enabled = True
                End If
            End If
        Catch ex As Exception
            ' Timer state stays as it was when the failure happened, so an error after the timer
            ' was disabled leaves it disabled.
            AppState.HandleError(_errorPrefix & ".frmMain_timerNewDay_Tick Error: ", ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Executes on each tick of the reminder timer
    ''' </summary>
    Private Sub CheckReminders(sender As Object, e As EventArgs) Handles timerReminder.Tick
        ' The tick does nothing while the connection is not open.
        If AppState.DbConnection.State <> ConnectionState.Open Then Exit Sub
        Dim Ret_GRNo As Integer = 0
        Try
            ' A positive id stops the timer before the popup is shown. Zero or a negative id
            ' leaves the timer running. This method never re-enables it.
            Ret_GRNo = _chartRenderer.GetCurrentPeriodId()
            If Ret_GRNo > 0 Then
                timerReminder.Enabled = False
                ShowReminder(Ret_GRNo)
            End If

            ' An empty ReportTable also stops the timer. A null table leaves the timer as it is.
            If AppState.ReportTable IsNot Nothing Then
                If AppState.ReportTable.Rows.Count = 0 Then timerReminder.Enabled = False
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".frmMain_timerReminder_Tick Error: ", ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' To set the appropriate icon and appropriate info of the GR accordingly.
    ''' </summary>
    Public Sub ShowReminder(pic As Integer)
        ' Builds the popup from two queries. Row 0 of the first supplies GR_NO, message, title and
        ' image index. Row 0 of the Master_GR query for this key and client module supplies
        ' Acct_Num_Percent. If either query returns no rows, Rows(0) throws, the general handler
        ' reports it, and no popup appears.
        Dim sdat As SqlClient.SqlDataAdapter
        Dim sSQL As String = ""
        Dim iPic As Integer = 0
        Dim dserv_res As New DataTable
        Dim dgr As New DataTable

        Try
            sSQL = "" & pic

            sdat = New SqlClient.SqlDataAdapter(sSQL, AppState.DbConnection)
            sdat.Fill(dserv_res)
            sdat = Nothing

            sSQL = "Select * From Master_GR Where GR_key = " & pic & " And hotel_key = " & AppState.ClientModuleId

            sdat = New SqlClient.SqlDataAdapter(sSQL, AppState.DbConnection)
            sdat.Fill(dgr)
            sdat = Nothing

            Dim g As New NotificationPopup

            Dim dr As DataRow = dserv_res.Rows(0)
            ' The popup link is GR_NO followed directly by Acct_Num_Percent.
            g.SetLink(dr.Item("GR_NO") & "" & dgr.Rows(0).Item("Acct_Num_Percent") & "")
            g.SetAnchor(NotificationPopup.AnchorSide.BottomRight)
            g.SetMessage(dr.Item(""))
            g.SetTitle(dr.Item(""))
            iPic = dr.Item("")
            With g
                .SetIsPersistent(True)
                .SetAccentColor(Color.SkyBlue)
                .SetAccentHoverColor(Color.SkyBlue)
                .SetAnimationState(pic)
                .SetIsAnimated(False)
                .SetGradientStart(Color.Wheat)
                ' iPic picks an image from the reminder form's image list, scaled to 32x32. An
                ' index outside the list throws into the general catch.
                .SetIcon(New Bitmap(My.Forms.ReminderListForm.IconReminder.Images.Item(iPic), 32, 32))
                .Show()
            End With
            dr = Nothing

        Catch esql As SqlClient.SqlException
            ' SQL errors are reported under their own prefix, apart from other failures.
            AppState.HandleError(_errorPrefix & ".timerReminderSQLError, Error: ", esql.Message, "")
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".timerReminder, Error: ", ex.Message, "")
        Finally
            'Nothing as of now
        End Try
    End Sub

    Private Sub chkShowRate_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowRate.CheckedChanged
        ' Toggling the checkbox reruns RefreshRates with the same sender and arguments.
        RefreshRates(sender, e)
    End Sub

    Private Sub UpdateControlStates()
        ' While _isDirty is set, the rate checkbox and the action links are disabled; otherwise
        ' they are enabled. The discount link ignores _isDirty and is enabled only when
        ' EditDiscountRight is exactly 1.
        If _isDirty Then
            Me.chkShowRate.Enabled = False
            Me.lnkAmountPaid.Enabled = False
            Me.lnkCheckOut.Enabled = False

            If AppState.EditDiscountRight = 1 Then
                Me.lnkDiscount.Enabled = True
            Else
                Me.lnkDiscount.Enabled = False
            End If

            Me.lnkOpenUnit.Enabled = False
            Me.lnkOtherCharges.Enabled = False
            Me.lnkOpenUnitData.Enabled = False
        Else
            Me.chkShowRate.Enabled = True
            Me.lnkAmountPaid.Enabled = True
            Me.lnkCheckOut.Enabled = True

            If AppState.EditDiscountRight = 1 Then
                Me.lnkDiscount.Enabled = True
            Else
                Me.lnkDiscount.Enabled = False
            End If

            Me.lnkOpenUnit.Enabled = True
            Me.lnkOtherCharges.Enabled = True
            Me.lnkOpenUnitData.Enabled = True
        End If
    End Sub

    Private Sub LoadDiscountRates()
        Dim sSQL As String = ""
        Try
            sSQL = "Select * From DATA_HOURS_TYPE Where HOTEL_KEY = " & AppState.HotelKey & ""
            ' Fills _discountRates with DATA_HOURS_TYPE rows for the current HotelKey. A failure
            ' is only reported, and the dictionary is left as LoadIntDictionary left it.
            DatabaseModule.LoadIntDictionary(sSQL, _discountRates)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".GetDAY_HOURS_TYPE Error: ", ex.Message, "")
        End Try
    End Sub

    Private Sub LoadChargeRates()
        Dim sSQL As String = ""
        Try
            sSQL = "Select * from ref_day_type"
            ' Fills _chargeRates from every ref_day_type row, with no hotel filter.
            DatabaseModule.LoadIntDictionary(sSQL, _chargeRates)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".GetDAY_DAYS_TYPE Error: ", ex.Message, "")
        End Try
    End Sub

    Public Sub ReportMenuItemClick(sender As Object, e As EventArgs)
        Dim iTag As Integer = 0
        Dim T1, TM, s As String
        T1 = ""
        TM = ""
        s = ""
        Dim thistype As System.Type
        Dim myAssembly As System.Reflection.Assembly
        Dim myAMethod As System.Reflection.MethodInfo
        ' Dim (6) gives seven slots, 0 to 6. They are passed in this order as LoadDataReport's
        ' arguments, so the report's method must accept them positionally.
        Dim objParameters(6) As Object
        objParameters(0) = AppState.DbConnection
        objParameters(1) = AppState.LastBusinessDate
        objParameters(2) = AppState.ClientModuleId
        objParameters(3) = AppState.headerText1
        objParameters(4) = AppState.CurrentUser
        objParameters(5) = AppState.ContactInfo
        objParameters(6) = AppState.CurrentModule

        Try

            ' Tags come from the first field of each CustomizedReports.txt line. A zero or
            ' non-numeric tag does nothing. A tag missing from _reportPaths throws
            ' KeyNotFoundException, which goes to the handler.
            If Val(sender.Tag) > 0 Then
                iTag = CInt(Val(sender.Tag))

                TM = _reportPaths(iTag)

                ' The namespace is the trimmed text before the first "&". Example:
                ' "Sales&Report.dll" gives type "Sales.Report" loaded from ActivationCode &
                ' "Sales&Report.dll". With no "&", InStr returns 0 and Mid gets length -1, which
                ' throws ArgumentException.
                T1 = Trim(Mid(TM, 1, InStr(TM, "&", CompareMethod.Binary) - 1))
                ' ActivationCode serves as a folder prefix, the same one used to find
                ' CustomizedReports.txt.
                s = AppState.ActivationCode & TM
                If File.Exists(s) Then
                    myAssembly = System.Reflection.Assembly.LoadFile(s)
                    ' GetType returns Nothing for a missing type, and CreateInstance then throws,
                    ' so the handler reports it.
                    thistype = myAssembly.GetType(T1 & ".Report")

                    'To launch the report form
                    Dim AnInstance As Object = System.Activator.CreateInstance(thistype)
                    ' Optional properties are set by late binding only when HasProperty reports
                    ' them, so reports without a given property still load.
                    If Common.HasProperty(thistype, "ASIGIAMMENU") Then AnInstance.ASIGIAMMENU = AppState.BranchName
                    If Common.HasProperty(thistype, "ESUPPORT") Then AnInstance.ESUPPORT = AppSettings.ShowParameters
                    If Common.HasProperty(thistype, "MYASSEMBLY") Then AnInstance.MYASSEMBLY = AppState.Email
                    If Common.HasProperty(thistype, "MYREPASSEMBLY") Then AnInstance.MYREPASSEMBLY = AppState.ArchiveFolder
                    If Common.HasProperty(thistype, "MYCONNECTION") Then AnInstance.MYCONNECTION = AppState.DbConnection
                    If Common.HasProperty(thistype, "LOGON") Then AnInstance.LOGON = True
                    If Common.HasProperty(thistype, "MYAUDITDATE") Then AnInstance.MYAUDITDATE = AppState.ReferenceDate

                    ' GetMethod returns Nothing when LoadDataReport is absent, and Invoke then
                    ' throws into the handler.
                    myAMethod = thistype.GetMethod("LoadDataReport")
                    myAMethod.Invoke(AnInstance, objParameters)
                Else
                    zaldetiaMsgBox.Show(TM & " does not exist.", AppState.AppTitle, MessageBoxIcon.Error)
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".mnuRep_Click Error: ", ex.Message, "")
        End Try
    End Sub


    Private Sub AttachReportClick(menuItem As Object)
        Try
            ' TryCast yields Nothing for anything that is not a ToolStripMenuItem. Attaching to
            ' Nothing then throws, and that error is caught here.
            AddHandler TryCast(menuItem, ToolStripMenuItem).Click, AddressOf ReportMenuItemClick

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".AddMenuItems Error: ", ex.Message, "")
        End Try
    End Sub

    Private Sub LoadCustomizedReports()
        Dim menuTagIdentity As Integer = 0
        Dim smi As ToolStripMenuItem
        Dim s As String = ""
        Dim MyArray() As String
        Dim MyString As String = ""
        Dim Split() As String
        Dim index As Integer
        Try
            ' Each line is "tag|path|caption". Example: "5 | Sales&Report.dll | Sales" gives tag
            ' 5, path "Sales&Report.dll" and caption "Sales". A line with fewer than three fields,
            ' or a repeated tag, throws and stops the loop; earlier items stay in the menu.
            If File.Exists(AppState.ActivationCode & "CustomizedReports.txt") Then
                _reportPaths = New Dictionary(Of Integer, String)
                _reportPaths.Clear()

                MyArray = File.ReadAllLines(AppState.ActivationCode & "CustomizedReports.txt")
                For index = 0 To MyArray.Length - 1
                    smi = New ToolStripMenuItem
                    ' The group is shown only once a line is processed, so an empty file leaves
                    ' its visibility unchanged.
                    Me.rGroupCustomizedReports.Visible = True
                    Split = Strings.Split(MyArray(index), "|", -1, CompareMethod.Binary)
                    menuTagIdentity = Split(0)
                    s = Trim(Split(1))
                    MyString = Trim(Split(2))

                    'Populate menu item
                    With smi
                        .Text = MyString
                        .Tag = menuTagIdentity
                    End With
                    'Add events
                    AttachReportClick(smi)

                    'Add sub/child to the menu
                    Me.cmsCustomizedReport.Items.Add(smi)

                    ' The dictionary add comes after the menu add, so a repeated tag still puts
                    ' its menu item on the menu but leaves no path entry for it.
                    _reportPaths.Add(menuTagIdentity, s)
                Next
            Else
                Me.rGroupCustomizedReports.Visible = False
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".LoadCustomizedReportMenu Error: ", ex.Message, "")
        End Try
    End Sub

    Private Sub SaveColumnSettings(sender As Object, e As DataGridViewColumnEventArgs)
        Dim dctColumns As Dictionary(Of String, Integer)
        Dim i As Integer
        Dim sFieldName As String
        Try
            ' A reorder is not saved while the form is initialising, when nothing is selected, or
            ' while highlighting is active.
            If Not _isInitialized Or AppState.IsNoneSelected Or _isHighlighted Then Exit Sub

            dctColumns = New Dictionary(Of String, Integer)

            ' The first three columns are never saved. Hidden columns are skipped, and for
            ' duplicate names the first column wins.
            For i = 3 To sender.Columns.Count - 1
                If sender.Columns(i).Visible = True And Not dctColumns.ContainsKey(sender.Columns(i).Name) Then
                    dctColumns.Add(sender.Columns(i).Name, sender.Columns(i).DisplayIndex)
                End If
            Next

            For Each sFieldName In dctColumns.Keys
                ' Each visible column's display index is written under its name through
                ' ExecuteSafely, to the profile path AppDataFolder & ScannerProfile.
                AppState.ExecuteSafely("SwitchOut", sFieldName, dctColumns(sFieldName), AppState.AppDataFolder & AppState.ScannerProfile)
            Next
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".dgForecast_ColumnDisplayIndexChanged Error: ", ex.Message, "")
        End Try
    End Sub

    Private Sub LoadRoomFlags(ByRef dctColumns As Dictionary(Of String, Integer))
        Dim cmd As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader

        Dim sSQL As String = ""

        dr = Nothing
        cmd = Nothing

        Try
            ' ByRef replaces the caller's dictionary before the query runs. On a failure the
            ' caller gets an empty or partly filled dictionary.
            dctColumns = Nothing
            dctColumns = New Dictionary(Of String, Integer)

            sSQL = "Select column_name, IsVisible from Master_Switchout_Settings Where user_id = @puser_id And Hotel_key = @photel_key"
            cmd = New SqlClient.SqlCommand
            With cmd
                .Connection = AppState.DbConnection
                .CommandText = sSQL
                .CommandType = CommandType.Text
                With .Parameters
                    .Clear()
                    .AddWithValue("@puser_id", 12)
                    .AddWithValue("@photel_key", 17)
                End With
                dr = .ExecuteReader
            End With

            If dr.HasRows Then
                Do While dr.Read
                    ' IsVisible True maps to 1 and anything else to 0. A repeated column_name
                    ' throws, and earlier entries are kept.
                    dctColumns.Add(dr.Item("column_name"), IIf(dr.Item("IsVisible") = True, 1, 0))
                Loop
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".GetSwitchOutColumns Error: ", ex.Message, "")
        Finally
            ' The reader is closed even on failure because an open reader blocks further commands
            ' on the shared connection.
            If dr IsNot Nothing Then
                If Not dr.IsClosed Then dr.Close()
                dr = Nothing
            End If

            If cmd IsNot Nothing Then cmd = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' Triggered by timerHourlyReservation Timer
    ''' </summary>
    Public Sub OnHourlyTick(sender As Object, e As EventArgs) Handles timerHourlyReservation.Tick
        ' Delegates every tick to CheckHourlyReservation.
        CheckHourlyReservation()
    End Sub

    Private Sub CheckHourlyReservation()
        Try
            ' The timer is stopped while the check runs. Only a positive count turns it back on,
            ' so a zero count or an exception leaves it off.
            Me.timerHourlyReservation.Enabled = False

            If DatabaseModule.QueryInt("", "" & DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) & "") > 0 Then
                ' Floors are reloaded only when RunDailyCheck returns True.
                If _chartRenderer.RunDailyCheck() Then ReloadFloors()
                Me.timerHourlyReservation.Enabled = True
            Else
                Me.timerHourlyReservation.Enabled = False
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".Hourly Error: ", ex.Message, "")
        End Try
    End Sub

    Private Sub CheckStaleSession()
        Dim iMinutes As Integer
        Dim dtLastActivity As Date
        Dim sSQL As String = ""
        Try
            sSQL = ""
            ' CDate throws on a result it cannot parse, and the handler reports that.
            dtLastActivity = CDate(DatabaseModule.QueryString(sSQL))
            ' DateDiff counts minute boundaries crossed. Example: 10:00 to 10:31 gives 31, which
            ' is over 30, so the message shows. 10:00 to 10:30 gives 30, so nothing is shown.
            iMinutes = CInt(DateDiff(DateInterval.Minute, dtLastActivity, Now))
            If iMinutes > 30 Then
                zaldetiaMsgBox.Show("", AppState.AppTitle, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "", ex.Message, "")
        End Try
    End Sub

End Class
