' Builds and shows an access-log report for a chosen date range and an optional desk user. Loading
' the form sets both date pickers to AppState.ReferenceDate, limits them to the range from
' AppState.LastClosedDate, fills the user list and then runs the report once. Leaving either date
' picker reloads the user list, because its query depends on both dates. All database work shares
' AppState.CurrentCommand and AppState.ActiveReader, so each reader is closed before the next
' query runs. Errors caught in the load and report methods go to AppState.HandleError under this
' form's module name.
Option Explicit On
Option Infer Off

Imports ZALDETIA.Classes
Imports System.ComponentModel
Imports ZALDETIA.DataStorage
Imports System.Data.SqlClient
Imports ZALDETIA.Utilities
Imports ZALDETIA.Classes.SharedUtilities
Imports CrystalDecisions.Windows.Forms
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

''' <summary>
''' Access-log report screen. Each run builds a fresh dataset and report document and fills the
''' header text objects, the log rows and the header row, in that order, before binding the viewer.
''' </summary>
Public Class DeskUserReportForm3
    ''' <summary>
    ''' Prefix for every error source passed to AppState.HandleError. Each catch block appends its
    ''' own piece, so a logged error shows which method failed.
    ''' </summary>
    Private moduleName As String = ba("ADYhVAJ9DYUlKQo9XAgJeG1BChg=")
    ''' <summary>
    ''' Replaced with a new instance on each report run, so rows from an earlier run never carry
    ''' over.
    ''' </summary>
    Private reportData As ReportDataSet27
    ''' <summary>
    ''' Owned by the form. The previous document is closed and disposed before a new one is loaded,
    ''' and again when the form closes.
    ''' </summary>
    Private report As ReportDocument
    Private viewer As New CrystalReportViewer
    ''' <summary>
    ''' Created in Form_Load before the first report run, because btnShowReport_Click uses it to
    ''' find and fill text objects.
    ''' </summary>
    Private controller As ReportController
    ''' <summary>
    ''' Rebinds cboDeskUser from a query built on both picker dates, each paired with
    ''' AppState.ReferenceDate. The list therefore matches the current range whenever a picker
    ''' validates.
    ''' </summary>
    Private Sub LoadDeskUsers()
        Dim query As String = ba("ABgMYwIEBAE=")
        Try
            ' The whole query is rebuilt from fixed pieces and the formatted dates on every call.
            ' Nothing is kept from an earlier call.
            query = Resources2.StringTable.GetString2(379608) & DateFormatting.FormatDate(dtpFrom.Value, False, True, True) & ba("AkgPbHFYFcs=") & DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) & ba("WA==") & DateFormatting.FormatDate(dtpTo.Value, False, True, True) & ba("AkgPbHFYFcs=") & DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) & ba("QQ==")
            DatabaseModule.BindLookupControl(query, cboDeskUser, False, True)
        Catch ex As Exception
            AppState.HandleError(moduleName & ba("QwQYeAUQDccJMFMcBQIzTRMLRQ=="), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Fills the log table of reportData from one concatenated query. The query covers all users
    ''' when the first list entry is selected, and a single user otherwise. It must run before
    ''' LoadUserHeader, which inserts its row at position 0 of the same table.
    ''' </summary>
    Private Sub LoadAccessLog()
        Dim row As DataRow
        Dim query As String = ba("ABgMYwIEBAE=")
        Try
            ' Index 0 takes the branch that never reads SelectedValue. Any other index filters
            ' every segment by the selected value.
            If cboDeskUser.SelectedIndex = 0 Then
                ' Each segment in this branch is bracketed by the same from and to dates,
                ' formatted identically, so all parts of the combined query cover one range.
                query = ba("ER0JeBoAEVYDLVRUSgYI") & DateFormatting.FormatDate(dtpFrom.Value, False, True, True) & ba("Vg==") & DateFormatting.FormatDate(dtpTo.Value, False, True, True) & ba("QUc=")
                query = query & ba("ClUjWQQYOVcDI1RSWw0KBl9DEAEKSUYT")
                query = query & Resources2.StringTable.GetString2(379648) & DateFormatting.FormatDate(dtpFrom.Value, False, True, True) & Resources2.StringTable.GetString2(379652) & DateFormatting.FormatDate(dtpTo.Value, False, True, True) & Resources2.StringTable.GetString2(379656)
                query = query & Resources2.StringTable.GetString2(379660)
                query = query & Resources2.StringTable.GetString2(379664) & DateFormatting.FormatDate(dtpFrom.Value, False, True, True) & Resources2.StringTable.GetString2(379668) & DateFormatting.FormatDate(dtpTo.Value, False, True, True) & Resources2.StringTable.GetString2(379672)
                query = query & Resources2.StringTable.GetString2(379676)
                query = query & Resources2.StringTable.GetString2(379680) & DateFormatting.FormatDate(dtpFrom.Value, False, True, True) & Resources2.StringTable.GetString2(379684) & DateFormatting.FormatDate(dtpTo.Value, False, True, True) & Resources2.StringTable.GetString2(379688)
                query = query & Resources2.StringTable.GetString2(379692)
                query = query & Resources2.StringTable.GetString2(379696) & DateFormatting.FormatDate(dtpFrom.Value, False, True, True) & Resources2.StringTable.GetString2(379700) & DateFormatting.FormatDate(dtpTo.Value, False, True, True) & Resources2.StringTable.GetString2(379704)
                query = query & Resources2.StringTable.GetString2(379708)
                query = query & Resources2.StringTable.GetString2(379712) & DateFormatting.FormatDate(dtpFrom.Value, False, True, True) & Resources2.StringTable.GetString2(379716) & DateFormatting.FormatDate(dtpTo.Value, False, True, True) & Resources2.StringTable.GetString2(379720)
                query = query & Resources2.StringTable.GetString2(379724)
                query = query & Resources2.StringTable.GetString2(379728) & DateFormatting.FormatDate(dtpFrom.Value, False, True, True) & Resources2.StringTable.GetString2(379732) & DateFormatting.FormatDate(dtpTo.Value, False, True, True) & Resources2.StringTable.GetString2(379736)
            Else
                ' Val turns SelectedValue into a number before concatenation. For example, a value
                ' of 12 gives 12, and a non-numeric or empty value gives 0.
                query = ba("EQwaPh5BcUM=") & Val(cboDeskUser.SelectedValue) & ba("Vw==") & DateFormatting.FormatDate(dtpFrom.Value, False, True, True) & ba("U0U=") & DateFormatting.FormatDate(dtpTo.Value, False, True, True) & ba("A0wLcFdO")
                query = query & Resources2.StringTable.GetString2(379756)
                query = query & ba("ClUjWQQYUqNZYlVRUgc8") & Val(cboDeskUser.SelectedValue) & ba("Vw==") & DateFormatting.FormatDate(dtpFrom.Value, False, True, True) & ba("U0U=") & DateFormatting.FormatDate(dtpTo.Value, False, True, True) & ba("A0wLcFdO")
                query = query & Resources2.StringTable.GetString2(379776)
                query = query & ba("NEkDLVQkAskOPxUfPg==") & Val(cboDeskUser.SelectedValue) & ba("Vw==") & DateFormatting.FormatDate(dtpFrom.Value, False, True, True) & ba("U0U=") & DateFormatting.FormatDate(dtpTo.Value, False, True, True) & ba("A0wLeW9C")
                query = query & Resources2.StringTable.GetString2(379796)
                query = query & ba("NEkDLVQkAskbLA==") & Val(cboDeskUser.SelectedValue) & ba("Vw==") & DateFormatting.FormatDate(dtpFrom.Value, False, True, True) & ba("U0U=") & DateFormatting.FormatDate(dtpTo.Value, False, True, True) & ba("A0wLeW9C")
                query = query & Resources2.StringTable.GetString2(379816)
                query = query & ba("NEkDLVQkAsla") & Val(cboDeskUser.SelectedValue) & ba("Vw==") & DateFormatting.FormatDate(dtpFrom.Value, False, True, True) & ba("U0U=") & DateFormatting.FormatDate(dtpTo.Value, False, True, True) & ba("A0wLeW9C")
                query = query & Resources2.StringTable.GetString2(379836)
                query = query & ba("NEkDLVQkAsldCCIf") & Val(cboDeskUser.SelectedValue) & ba("Vw==") & DateFormatting.FormatDate(dtpFrom.Value, False, True, True) & ba("U0U=") & DateFormatting.FormatDate(dtpTo.Value, False, True, True) & ba("A0wLeW9C")
                query = query & Resources2.StringTable.GetString2(379856)
                query = query & ba("NEkDLVQkAsldIhJR") & Val(cboDeskUser.SelectedValue) & ba("Vw==") & DateFormatting.FormatDate(dtpFrom.Value, False, True, True) & ba("U0U=") & DateFormatting.FormatDate(dtpTo.Value, False, True, True) & ba("A0wLeW9C")
            End If
            ' The assembled segments are wrapped in one fixed prefix and suffix, so the reader
            ' returns a single result set.
            query = ba("CVwH") & query & ba("QVYOaHZGGOUJPg==")
            With AppState.CurrentCommand
                ' The command object is shared through AppState, so any parameters left by another
                ' caller are removed before this text-only query runs.
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .CommandText = query
                ' The reader stays open on AppState.ActiveReader until the Finally block closes
                ' it.
                AppState.ActiveReader = .ExecuteReader
            End With

            ' The log table is emptied first, so only rows from this query remain before the
            ' header row is added.
            reportData.Tables(ba("IR0tWlk=")).Rows.Clear()
            If AppState.ActiveReader.HasRows Then
                While AppState.ActiveReader.Read
                    row = reportData.Tables(ba("IR0tWlk=")).NewRow
                    row.Item(ba("Iw==")) = AppState.ActiveReader.Item(ba("IwYYexkJ"))
                    row.Item(ba("JA==")) = AppState.ActiveReader.Item(ba("JAYYOVcR"))
                    row.Item(ba("JQ==")) = AppState.ActiveReader.Item(ba("JQYYPFMC"))
                    row.Item(ba("AQ==")) = AppState.ActiveReader.Item(ba("AQoJfXIJDg=="))
                    ' The same reader column also feeds the per-type columns below. Here it is
                    ' formatted with the date format, while those columns use the amount format.
                    row.Item(ba("Jg==")) = Format(AppState.ActiveReader.Item(ba("JgYYexkJ")), AppState.DateFormat)
                    ' There is one column per session type, 1 to 6. A row fills only the column
                    ' matching its type and gets 0 in the other five. For example, a type-3 row
                    ' fills only the third column. IIf evaluates both branches, so the inner Val
                    ' and Format run for every row whatever its type; a null or non-numeric value
                    ' counts as 0.
                    row.Item(Resources2.StringTable.GetString2(379932)) = IIf(Val(AppState.ActiveReader.Item(ba("AQoJfXYE"))) = 1, IIf(Val(AppState.ActiveReader.Item(ba("AQoJeHcee3w=")) & "") = 0, ba("QQ=="), Format(AppState.ActiveReader.Item(ba("JgYYexkJ")), AppState.AmountFormat)), 0)
                    row.Item(Resources2.StringTable.GetString2(379948)) = IIf(Val(AppState.ActiveReader.Item(ba("AQoJfXYE"))) = 2, IIf(Val(AppState.ActiveReader.Item(ba("AQoJeHcee3w=")) & "") = 0, ba("QQ=="), Format(AppState.ActiveReader.Item(ba("JgYYexkJ")), AppState.AmountFormat)), 0)
                    row.Item(Resources2.StringTable.GetString2(379964)) = IIf(Val(AppState.ActiveReader.Item(ba("AQoJfXYE"))) = 3, IIf(Val(AppState.ActiveReader.Item(ba("AQoJeHcee3w=")) & "") = 0, ba("QQ=="), Format(AppState.ActiveReader.Item(ba("JgYYexkJ")), AppState.AmountFormat)), 0)
                    row.Item(Resources2.StringTable.GetString2(379980)) = IIf(Val(AppState.ActiveReader.Item(ba("AQoJfXYE"))) = 4, IIf(Val(AppState.ActiveReader.Item(ba("AQoJeHcee3w=")) & "") = 0, ba("QQ=="), Format(AppState.ActiveReader.Item(ba("JgYYexkJ")), AppState.AmountFormat)), 0)
                    row.Item(Resources2.StringTable.GetString2(379996)) = IIf(Val(AppState.ActiveReader.Item(ba("AQoJfXYE"))) = 5, IIf(Val(AppState.ActiveReader.Item(ba("AQoJeHcee3w=")) & "") = 0, ba("QQ=="), Format(AppState.ActiveReader.Item(ba("JgYYexkJ")), AppState.AmountFormat)), 0)
                    row.Item(Resources2.StringTable.GetString2(380012)) = IIf(Val(AppState.ActiveReader.Item(ba("AQoJfXYE"))) = 6, IIf(Val(AppState.ActiveReader.Item(ba("AQoJeHcee3w=")) & "") = 0, ba("QQ=="), Format(AppState.ActiveReader.Item(ba("JgYYexkJ")), AppState.AmountFormat)), 0)
                    row.Item(ba("CiU=")) = AppState.ActiveReader.Item(ba("CiUJfX0ECw=="))
                    row.Item(ba("CCQ=")) = AppState.ActiveReader.Item(ba("CCQLZA=="))
                    ' Rows are appended in reader order. The header row added later goes in front
                    ' of them rather than after them.
                    reportData.Tables(ba("IR0tWlk=")).Rows.Add(row)
                End While
            End If
        Catch ex As Exception
            AppState.HandleError(moduleName & ba("QwQceAUQDckMJBIaXhQ="), ex.Message, "")
        Finally
            ' The Finally block closes the reader whether the loop finished or threw.
            AppState.ActiveReader.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Builds a single text value listing the users for the range, optionally filtered by the
    ''' selected user, and places it in a new first row of the log table.
    ''' </summary>
    Private Sub LoadUserHeader()
        Dim row As DataRow
        Dim query As String = ba("ABgMYwIEBAE=")
        Dim userList As String = ba("ABgMYwIEBAE=")
        Try
            query = ba("K0wJbW8CFcdsNR89") & DateFormatting.FormatDate(dtpFrom.Value.Date, False, True, True) & ba("DQ==") & DateFormatting.FormatDate(dtpTo.Value.Date, False, True, True) & ba("U0U=")
            ' Only a selection past the first entry adds the user filter, matching the branch
            ' choice in LoadAccessLog.
            If cboDeskUser.SelectedIndex > 0 Then
                query = query & ba("ClgaeXJOVdc7OVIGKFVH") & Val(cboDeskUser.SelectedValue) & ba("ABc=")
            End If
            query = query & ba("NEkDLVQkAskbLA==")
            With AppState.CurrentCommand
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = query
                AppState.ActiveReader = .ExecuteReader
            End With
            If AppState.ActiveReader.HasRows Then
                While AppState.ActiveReader.Read
                    ' While userList still equals the tested value, the row starts the list with a
                    ' prefix and its column value. After that, each row appends a separator and
                    ' its value.
                    If userList = ba("ABgM") Then
                        userList = ba("JQoUP1cEEg==") & AppState.ActiveReader.Item(ba("IgwYPUs="))
                    Else
                        userList = userList & ba("Vw==") & AppState.ActiveReader.Item(Resources2.StringTable.GetString2(380084))
                    End If
                End While
            End If
            ' The closing piece is appended only when the trimmed list differs from the tested
            ' value.
            If Trim(userList) <> ba("ABgM") Then userList = userList & ba("bg==")
            row = reportData.Tables(ba("IR0tWlk=")).NewRow
            row.Item(ba("IQ==")) = userList
            ' InsertAt 0 puts this row above the log rows already loaded, so the report receives
            ' the header first.
            reportData.Tables(ba("IR0tWlk=")).Rows.InsertAt(row, 0)
            ' The reader is closed on success here and in the catch block on failure, because no
            ' Finally block covers both paths.
            AppState.ActiveReader.Close()
        Catch ex As Exception
            AppState.HandleError(moduleName & ba("QwQVfQMNBtwbPQgaFg0="), ex.Message, "")
            AppState.ActiveReader.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Runs the report for the current picker values. Form_Load also calls it directly, passing its
    ''' own sender and arguments.
    ''' </summary>
    Private Sub btnShowReport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnShowReport.Click
        Dim reportPath As String = ba("ABgMYwIEBAE=")
        Try
            ' Only the date parts are compared, so a same-day range with the from time later than
            ' the to time still passes.
            If dtpFrom.Value.Date > dtpTo.Value.Date Then
                zaldetiaMsgBox.Show(ba("ER0JeEAOElc4PBIAXgcJTHZUU1w/ShUaRw=="), AppState.AppTitle, MessageBoxIcon.Error)
                ' After the error message, the to date is reset to AppState.ReferenceDate. The sub
                ' then returns and leaves any report already shown unchanged.
                With dtpTo
                    .Value = AppState.ReferenceDate
                    .MaxDate = AppState.ReferenceDate
                    .Format = DateTimePickerFormat.Custom
                    .CustomFormat = AppState.DateFormat
                End With
                Exit Sub
            End If
            reportData = New ReportDataSet27
            ' The viewer is detached before the old document is closed and disposed, so it never
            ' holds a disposed source.
            If report IsNot Nothing Then
                viewer.ReportSource = Nothing
                report.Close()
                report.Dispose()
            End If
            report = New ReportDocument
            ' The report file path is AppState.LicenseKey followed by a fixed piece.
            reportPath = AppState.LicenseKey & ba("Vl2QxR3NHaXTKjVgLaENXHDRCuxXOByAPx==")
            report.Load(reportPath)
            ' Each text object is looked up by name through the controller, and its Text is
            ' overwritten with values from AppState or the pickers.
            controller.FindTextObject(ba("Pww8EzoPD8w/VkNJHSw="), report).Text = AppState.ReportHeaderLine
            controller.FindTextObject(ba("Pww8EzoaFccLMEYaGBJB"), report).Text = AppState.CurrentUser
            controller.FindTextObject(Resources2.StringTable.GetString2(380124), report).Text = AppState.ContactInfo
            controller.FindTextObject(ba("Pww8EzoBBMwJbXIU"), report).Text = AppState.CurrentModule
            ' The period text shows both dates in AppState.DateFormat, joined by fixed pieces.
            controller.FindTextObject(ba("Pww8EzoUFcwDMFJSEw=="), report).Text = ba("DQgICwNSUQ==") & Format(dtpFrom.Value, AppState.DateFormat) & ba("UlIC") & Format(dtpTo.Value, AppState.DateFormat)
            ' This text comes from a database lookup whose query ends with
            ' AppState.ClientModuleId.
            controller.FindTextObject(ba("Pww8EzoeH8oALRMOWQ=="), report).Text = DatabaseModule.QueryString(ba("CwcBP1UUBsoJPlEbXhYB") & AppState.ClientModuleId)
            controller.FindTextObject(ba("Pww8EzoIAcoINw=="), report).Text = AppState.MessageTokenOne
            controller.FindTextObject(ba("Pww8EzoUC8wJPQ=="), report).Text = AppState.AppName
            controller.FindTextObject(ba("Pww8EzoIAcoIOlg="), report).Text = AppState.AppName & ba("Dgg=")
            controller.SetReportFooter(report, ba("PwgxAGI4CG4wQCkm"))
            controller.SetReportDates(report, ba("PBkILksZJsUwEGk8"), ba("CCQ="))
            ' The log rows load first and the header row is then placed at the top; both must be
            ' done before SetDataSource.
            LoadAccessLog()
            LoadUserHeader()

            ' The dataset is bound only after both loads have filled it. Rows added after binding
            ' would not be part of the source the viewer receives here.
            report.SetDataSource(reportData)
            viewer.ReportSource = report
        Catch ex As Exception
            AppState.HandleError(moduleName & ba("QwQNbA0YBMEMIBk9Vg=="), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Reloading on Validating keeps the user list tied to the range the user just entered.
    ''' </summary>
    Private Sub dtpFrom_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles dtpFrom.Validating
        LoadDeskUsers()
    End Sub
    Private Sub dtpTo_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles dtpTo.Validating
        LoadDeskUsers()
    End Sub
    ''' <summary>
    ''' Releases the dataset and the report document after detaching the viewer, and leaves a new
    ''' controller in the field.
    ''' </summary>
    Private Sub Form_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        reportData = Nothing
        viewer.ReportSource = Nothing
        If report IsNot Nothing Then
            report.Close()
            report.Dispose()
        End If
        report = Nothing
        controller = New ReportController()
    End Sub
    Private Sub Form_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            ' The icon is copied from another form's default instance.
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.FormChromeEnabled
            With viewer
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
                .ShowExportButton = Not AppSettings.ExportDisabled
            End With
            controller = New ReportController

            ' Both pickers get the same format, starting value and limits. The range therefore
            ' starts at ReferenceDate to ReferenceDate and can never go past ReferenceDate or
            ' before LastClosedDate.
            With dtpFrom
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.DateFormat
                .Value = AppState.ReferenceDate
                .MaxDate = AppState.ReferenceDate
                .MinDate = AppState.LastClosedDate
            End With
            With dtpTo
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.DateFormat
                .Value = AppState.ReferenceDate
                .MaxDate = AppState.ReferenceDate
                .MinDate = AppState.LastClosedDate
            End With
            ' The user list is filled before the first report run, so cboDeskUser already has
            ' entries when LoadAccessLog and LoadUserHeader read its selection.
            LoadDeskUsers()
            Me.Controls.Add(viewer)
            ' The report is shown at once for the default single-day range, without waiting for a
            ' click.
            btnShowReport_Click(sender, e)
        Catch ex As Exception
            AppState.HandleError(moduleName & ba("QwQNfAEQDskbMEEaDg=="), ex.Message, "")
        End Try
    End Sub
End Class
