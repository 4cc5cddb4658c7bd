' Updates a reminder's status and records alerts for it using SQL text built from string-table
' fragments, fills a detail panel from two queries, and manages one monitor window per controller.
' ReminderActions joins fragments with the reminder id, AppState.ShiftId and
' AppState.ClientModuleId, runs the result through DatabaseModule, then calls
' AppState.LoadReportTable to reload the report table. Each method sends failures to
' AppState.HandleError with a class-name prefix, and passes the SQL text only for database errors.
' ReminderWindowController keeps the current reminder id and one IdleMonitorForm, and replaces the
' form whenever a positive id is selected.
Imports ELTETIX.Libraries
''' <summary>
''' Status changes and alert records for a reminder. Every statement is scoped to
''' AppState.ClientModuleId and embeds AppState.ShiftId.
''' </summary>
Public Class ReminderActions
    ''' <summary>
    ''' Prefix for every error label passed to AppState.HandleError; each method appends its own
    ''' string-table fragment so the handler can tell which method failed.
    ''' </summary>
    Dim sClassName As String
    Sub New()
        sClassName = Resources2.StringTable.GetString2(69296)
    End Sub
    ''' <summary>
    ''' Reads the reminder's current status with one query, then picks a follow-up command by that
    ''' status and runs it. Statuses 1 through 4 put the status number itself into the command text,
    ''' while status 0 uses a template without it.
    ''' </summary>
    Sub ProcessStatusCode(ByVal nReminderId As Integer)
        Dim nStatus As Integer = 0
        Dim sSql As String = ""

        Try
            sSql = Resources2.StringTable.GetString2(69300) & CStr(nReminderId)
            ' Val turns any text that does not begin with a number into 0, so such a result takes
            ' the Case 0 branch. CInt then rounds a fractional value; for example 2.5 becomes 2
            ' under banker's rounding.
            nStatus = CInt(Val(DatabaseModule.QueryString(sSql)))
            Select Case nStatus
                Case 0
                    sSql = Resources2.StringTable.GetString2(69304) & CStr(AppState.ShiftId) & Resources2.StringTable.GetString2(69308) & CStr(nReminderId) & Resources2.StringTable.GetString2(69312) & CStr(AppState.ClientModuleId)
                Case 1
                    sSql = Resources2.StringTable.GetString2(69316) & CStr(nStatus) & Resources2.StringTable.GetString2(69320) & CStr(AppState.ShiftId) & Resources2.StringTable.GetString2(69324) & CStr(nReminderId) & Resources2.StringTable.GetString2(69328) & CStr(AppState.ClientModuleId)
                Case 2
                    sSql = Resources2.StringTable.GetString2(69332) & CStr(nStatus) & Resources2.StringTable.GetString2(69336) & CStr(AppState.ShiftId) & Resources2.StringTable.GetString2(69340) & CStr(nReminderId) & Resources2.StringTable.GetString2(69344) & CStr(AppState.ClientModuleId)
                Case 3
                    sSql = Resources2.StringTable.GetString2(69348) & CStr(nStatus) & Resources2.StringTable.GetString2(69352) & CStr(AppState.ShiftId) & Resources2.StringTable.GetString2(69356) & CStr(nReminderId) & Resources2.StringTable.GetString2(69360) & CStr(AppState.ClientModuleId)
                Case 4
                    sSql = Resources2.StringTable.GetString2(69364) & CStr(nStatus) & Resources2.StringTable.GetString2(69368) & CStr(AppState.ShiftId) & Resources2.StringTable.GetString2(69372) & CStr(nReminderId) & Resources2.StringTable.GetString2(69376) & CStr(AppState.ClientModuleId)
            End Select

            ' The reload runs only after the command succeeds; an exception from ExecuteCommand
            ' skips it and goes straight to the handlers.
            DatabaseModule.ExecuteCommand(sSql)
            AppState.LoadReportTable()

        Catch me_SQLEx As SqlClient.SqlException
            ' SqlException is caught before the general Exception so database errors keep the
            ' failing SQL text for the handler; a general catch placed first would take them
            ' instead.
            AppState.HandleError(sClassName & Resources2.StringTable.GetString2(69380), me_SQLEx.Message, sSql)
        Catch me_Ex As Exception
            AppState.HandleError(sClassName & Resources2.StringTable.GetString2(69384), me_Ex.Message, "")
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Records one of twelve alert kinds, 0 through 11, each with its own template. Every template
    ''' takes the shift id, the reminder id and the client module id, in that order.
    ''' </summary>
    Sub SendAlert(ByVal nAlertType As Integer, ByVal nReminderId As Integer)
        Dim sSql As String = ""
        Try
            Select Case nAlertType
                Case 0
                    sSql = Resources2.StringTable.GetString2(69388) & CStr(AppState.ShiftId) & Resources2.StringTable.GetString2(69392) & CStr(nReminderId) & Resources2.StringTable.GetString2(69396) & CStr(AppState.ClientModuleId)
                Case 1
                    sSql = Resources2.StringTable.GetString2(69400) & CStr(AppState.ShiftId) & Resources2.StringTable.GetString2(69404) & CStr(nReminderId) & Resources2.StringTable.GetString2(69408) & CStr(AppState.ClientModuleId)
                Case 2
                    sSql = Resources2.StringTable.GetString2(69412) & CStr(AppState.ShiftId) & Resources2.StringTable.GetString2(69416) & CStr(nReminderId) & Resources2.StringTable.GetString2(69420) & CStr(AppState.ClientModuleId)
                Case 3
                    sSql = Resources2.StringTable.GetString2(69424) & CStr(AppState.ShiftId) & Resources2.StringTable.GetString2(69428) & CStr(nReminderId) & Resources2.StringTable.GetString2(69432) & CStr(AppState.ClientModuleId)
                Case 4
                    sSql = Resources2.StringTable.GetString2(69436) & CStr(AppState.ShiftId) & Resources2.StringTable.GetString2(69440) & CStr(nReminderId) & Resources2.StringTable.GetString2(69444) & CStr(AppState.ClientModuleId)
                Case 5
                    sSql = Resources2.StringTable.GetString2(69448) & CStr(AppState.ShiftId) & Resources2.StringTable.GetString2(69452) & CStr(nReminderId) & Resources2.StringTable.GetString2(69456) & CStr(AppState.ClientModuleId)
                Case 6
                    sSql = Resources2.StringTable.GetString2(69460) & CStr(AppState.ShiftId) & Resources2.StringTable.GetString2(69464) & CStr(nReminderId) & Resources2.StringTable.GetString2(69468) & CStr(AppState.ClientModuleId)
                Case 7
                    sSql = Resources2.StringTable.GetString2(69472) & CStr(AppState.ShiftId) & Resources2.StringTable.GetString2(69476) & CStr(nReminderId) & Resources2.StringTable.GetString2(69480) & CStr(AppState.ClientModuleId)
                Case 8
                    sSql = Resources2.StringTable.GetString2(69484) & CStr(AppState.ShiftId) & Resources2.StringTable.GetString2(69488) & CStr(nReminderId) & Resources2.StringTable.GetString2(69492) & CStr(AppState.ClientModuleId)
                Case 9
                    sSql = Resources2.StringTable.GetString2(69496) & CStr(AppState.ShiftId) & Resources2.StringTable.GetString2(69500) & CStr(nReminderId) & Resources2.StringTable.GetString2(69504) & CStr(AppState.ClientModuleId)
                Case 10
                    sSql = Resources2.StringTable.GetString2(69508) & CStr(AppState.ShiftId) & Resources2.StringTable.GetString2(69512) & CStr(nReminderId) & Resources2.StringTable.GetString2(69516) & CStr(AppState.ClientModuleId)
                Case 11
                    sSql = Resources2.StringTable.GetString2(69520) & CStr(AppState.ShiftId) & Resources2.StringTable.GetString2(69524) & CStr(nReminderId) & Resources2.StringTable.GetString2(69528) & CStr(AppState.ClientModuleId)
            End Select

            ' Uses the same commit-then-reload order as ProcessStatusCode: the report table is
            ' refreshed only after the command returns without error.
            DatabaseModule.ExecuteCommand(sSql)
            AppState.LoadReportTable()

        Catch me_SQLEx As SqlClient.SqlException
            AppState.HandleError(sClassName & Resources2.StringTable.GetString2(69532), me_SQLEx.Message, sSql)
        Catch me_Ex As Exception
            AppState.HandleError(sClassName & Resources2.StringTable.GetString2(69536), me_Ex.Message, "")
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Fills the given labels, text box and picture box from two queries. The controls are ByRef,
    ''' but only their properties are assigned, so the caller's references are never replaced.
    ''' </summary>
    Sub LoadReminderDetails(ByRef oProductLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel, _
                    ByRef oQuantityLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel, _
                    ByRef oSmsTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox, _
                    ByRef oStatusIcon As PictureBox, _
                    ByVal nReminderId As Integer)
        Dim oReminder As DataTable = New DataTable
        Dim oProductStock As DataTable = New DataTable
        Dim oSqlDA As SqlClient.SqlDataAdapter
        Dim sSql As String = ""
        Dim nIconPos As Integer

        Try
            ' The reminder row is fetched by its id alone; the stock query below also adds
            ' AppState.ClientModuleId.
            sSql = Resources2.StringTable.GetString2(69540) & nReminderId
            oSqlDA = New SqlClient.SqlDataAdapter(sSql, AppState.DbConnection)
            ' Fill opens AppState.DbConnection if it is closed and closes it again afterwards, and
            ' leaves an already open connection open.
            oSqlDA.Fill(oReminder)
            oSqlDA = Nothing

            sSql = Resources2.StringTable.GetString2(69544) & nReminderId & Resources2.StringTable.GetString2(69548) & AppState.ClientModuleId
            oSqlDA = New SqlClient.SqlDataAdapter(sSql, AppState.DbConnection)
            oSqlDA.Fill(oProductStock)
            oSqlDA = Nothing

            ' Only the first row of each table is read. If either query returns no rows, Rows(0)
            ' throws before any control is assigned and the general handler reports it.
            With oReminder.Rows(0)
                oProductLabel.Text = .Item(Resources2.StringTable.GetString2(69552)) & Resources2.StringTable.GetString2(69556) & oProductStock.Rows(0).Item(Resources2.StringTable.GetString2(69560))
                oQuantityLabel.Text = .Item(Resources2.StringTable.GetString2(69564))
                oSmsTextBox.Text = .Item(Resources2.StringTable.GetString2(69568))
                ' The stored value is an index into the IconStatus image list on TapeChartForm.
                ' The chosen image is copied into a new Bitmap scaled to the picture box's current
                ' width and height.
                nIconPos = .Item(Resources2.StringTable.GetString2(69572))
                oStatusIcon.Image = New Bitmap(My.Forms.TapeChartForm.IconStatus.Images(nIconPos), oStatusIcon.Width, oStatusIcon.Height)
            End With

        Catch me_SQLEx As SqlClient.SqlException
            AppState.HandleError(sClassName & Resources2.StringTable.GetString2(69576), me_SQLEx.Message, sSql)
        Catch me_Ex As Exception
            AppState.HandleError(sClassName & Resources2.StringTable.GetString2(69580), me_Ex.Message, "")
        Finally

        End Try
    End Sub
End Class
''' <summary>
''' Keeps one monitor window alive and swaps it for a fresh one each time a positive reminder id is
''' chosen.
''' </summary>
Public Class ReminderWindowController
    Dim sClassName As String
    Dim nReminderId As Integer
    Dim oReminderForm As IdleMonitorForm
    Sub New()
        sClassName = Resources2.StringTable.GetString2(69584)
        Try
            ' A form is created up front so ShowReminder always has an instance to close or
            ' update. If construction fails, the field stays Nothing and later ShowReminder calls
            ' end in that method's own error handler.
            oReminderForm = New IdleMonitorForm
        Catch ex As Exception
            AppState.HandleError(sClassName & Resources2.StringTable.GetString2(69588), ex.Message, "")
        End Try
    End Sub
    Sub SelectReminder(ByVal nId As Integer)
        Try
            ' The id must be stored before ShowReminder runs, because that method reads the field
            ' rather than taking a parameter.
            nReminderId = nId
            ShowReminder()
        Catch ex As Exception
            AppState.HandleError(sClassName & Resources2.StringTable.GetString2(69592), ex.Message, "")
        End Try
    End Sub
    Sub ShowReminder()
        Try
            ' For a positive id, the old window is closed and replaced, because a modeless form is
            ' disposed on Close and cannot be shown again. For 0 or a negative id, the existing
            ' window is only updated and not shown; for example, SelectReminder(0) leaves a hidden
            ' window hidden.
            If nReminderId > 0 Then
                oReminderForm.Close()
                oReminderForm = New IdleMonitorForm
                oReminderForm.SetIdleThreshold(nReminderId)
                oReminderForm.Show()
            Else
                oReminderForm.SetIdleThreshold(nReminderId)
            End If
        Catch ex As Exception
            AppState.HandleError(sClassName & Resources2.StringTable.GetString2(69596), ex.Message, "")
        End Try
    End Sub
End Class
