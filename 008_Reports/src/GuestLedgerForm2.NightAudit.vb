' Runs the night audit, which moves the business date forward one day at a time, from the day
' after AppState.ReferenceDate up to the date picked in calNewDay. The single handler checks the
' target date and can make and upload a backup through BackupForm and the upload form. It runs
' fixed database commands, then makes several passes over the days and over the rows of
' dgChangeUnits to feed _chargeLoader and the report services. A StringBuilder collects a summary
' that can be mailed through _chargeLoader.SendReportEmail, and htOtherTo carries report file
' paths through printing, mailing and deletion. At the end it updates AppState's date fields,
' resets the tape chart form's date pickers, closes this form, and may request data from
' CrsRequestService.
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.SqlClient
Imports PRITALOR
Imports ZALDETIA.Controls
Imports ComponentFactory.Krypton.Toolkit
Imports ComponentFactory.Krypton.Navigator
Imports ComponentFactory.Krypton.Ribbon

Partial Public Class GuestLedgerForm2
    Inherits KryptonForm

#Region "Buttons Click Events"
    ''' <summary>
    ''' Handles btnOK.Click. The same sender and e are passed on to BackupForm.OnBackupClick and to
    ''' the tape chart form's date-changed handlers, so those receive this button as their sender.
    ''' </summary>
    Private Sub RunNightAudit(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim sDelUnitTypeCFS As String = ""
        Dim sNShowResNewCFS As String = ""
        Dim sNShowResOldCFS As String = ""
        Dim sZipFileName As String = ""
        ' htOtherFrom receives the dictionary from BuildSummaryStatistics. htOtherTo is handed to
        ' PrintNewDayReports and afterwards read as name-to-file-path pairs: each path is checked
        ' with File.Exists, and the files may be deleted near the end.
        Dim htOtherFrom As Dictionary(Of String, String) = Nothing
        Dim htOtherTo As Dictionary(Of String, String) = Nothing
        Dim sb As System.Text.StringBuilder = Nothing
        ' Holds the result of SendReportEmail. When it is True, the files listed in htOtherTo are
        ' deleted after the CRS step.
        Dim bCrystalAlwaysSaveAsXml As Boolean = False
        Dim nCount As Integer = 0
        Dim nRoomTypeGL As Integer = 0
        Dim nSubClass As Integer = 0
        Dim nGlRef As Integer = 0
        Dim bAuthForDelUnitTypeCF As Boolean = False
        Dim bUnitCheckedOut As Boolean = False
        ' dtConSvcBeg starts as the machine clock and sets the latest allowed new day. dtConSvcEnd
        ' is the current reference date, and the audit starts at dtConSvcEnd plus one day.
        Dim dtConSvcBeg As DateTime = DateTime.Now
        Dim dtConSvcEnd As DateTime = AppState.ReferenceDate
        ' Set only inside the success branch of ExecuteDailyUpdate. It chooses between the full
        ' post-audit work and a plain reload of floor status counts.
        Dim bDayProcessed As Boolean = False
        Dim dtCurrentDate As Date
        Try
            _printService = New CheckoutService()
            ' With ShowParameters on, the clock is shifted through ApplyTimeOffset before it is
            ' used as the upper bound.
            If AppSettings.ShowParameters Then
                dtConSvcBeg = AppState.ApplyTimeOffset(dtConSvcBeg)
            End If
            ' Accepts the new day only if it is after ReferenceDate and not after today's date.
            ' Both sides are compared as FormatDate strings, so the order follows that text
            ' format. For example, with reference day D and today D+2, only D+1 and D+2 pass,
            ' while D and D+3 show the error and stop.
            If DateFormatting.FormatDate(CStr(calNewDay.Value), False, True, True) > DateFormatting.FormatDate(CStr(dtConSvcBeg.Date), False, True, True) Or DateFormatting.FormatDate(CStr(calNewDay.Value), False, True, True) <= DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then
                zaldetiaMsgBox.Show(Localizer.GetMessage(723, Resources2.StringTable.GetString2(190660)) & Resources2.StringTable.GetString2(190664) & Localizer.GetMessage(724, Resources2.StringTable.GetString2(190668)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            ' _lastNewDay bounds both day loops, the ProcessDateRange call and the new
            ' AppState.LastBusinessDate.
            _lastNewDay = calNewDay.Value
            ' A second string comparison, against AppSettings.LicenseOwner. The message text has
            ' AppState.AppTitle substituted into it before it is shown.
            If DateFormatting.FormatDate(CStr(_lastNewDay), False, True, True) > AppSettings.LicenseOwner Then
                zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(190672).Replace(Resources2.StringTable.GetString2(190676), AppState.AppTitle), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' The summary starts with three fixed header lines, and later stages append the
            ' outcome of each step.
            sb = New System.Text.StringBuilder()
            sb.AppendLine(Resources2.StringTable.GetString2(190680))
            sb.AppendLine(Resources2.StringTable.GetString2(190684))
            sb.AppendLine(Resources2.StringTable.GetString2(190688))
            ' Each OnProgressChanged call passes fixed text around the current time. These calls
            ' bracket every stage below.
            OnProgressChanged(Resources2.StringTable.GetString2(190692) & Date.Now.ToString() & Resources2.StringTable.GetString2(190696))
            If chkAutomaticBackup.CheckState = CheckState.Checked Then
                ' A backup target folder is required unless LicenseMode is 256. A blank or missing
                ' folder ends the audit before any database change; the message appears only when
                ' ShowParameters is off.
                If AppState.LicenseMode <> 256 AndAlso (Len(Trim(txtPath.Text)) = 0 Or Not (IO.Directory.Exists(Trim(txtPath.Text)))) Then
                    If Not AppSettings.ShowParameters Then
                        zaldetiaMsgBox.Show(Localizer.GetMessage(144, Resources2.StringTable.GetString2(190700)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If
                    Exit Sub
                End If
                ' Uses the default BackupForm instance. SetIsScheduled(True) is set only for the
                ' duration of the OnBackupClick call, and the target folder is passed through the
                ' form's txtPath box.
                Dim af As BackupForm = My.Forms.BackupForm
                af.SetIsScheduled(True)
                af.txtPath.Text = Trim(txtPath.Text)
                af.OnBackupClick(sender, New System.EventArgs)
                af.SetIsScheduled(False)

                ' GetLastBackupPath is read only after the backup has run. The File.Exists check
                ' below decides whether the summary reports the archive and whether any upload is
                ' attempted.
                sZipFileName = af.GetLastBackupPath()
                af = Nothing
                If Not AppSettings.ShowParameters Then
                    If IO.File.Exists(sZipFileName) Then
                        sb.AppendLine(Resources2.StringTable.GetString2(190704) & sZipFileName & Resources2.StringTable.GetString2(190708))
                        If chkUploadBackup.CheckState = CheckState.Checked Then
                            ' The upload runs only while the formatted ReferenceDate, read through
                            ' Val, is numerically below AppSettings.MaxSystemDate. Otherwise only
                            ' a summary line is added.
                            If Val(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)) < Val(AppSettings.MaxSystemDate) Then
                                If AppSettings.ShowParameters Then
                                    My.Forms.GetUploadForm().UploadBackupToFtp(sZipFileName, AppState.BranchName)
                                Else
                                    My.Forms.GetUploadForm().UploadBackupToFtp(sZipFileName, AppSettings.EndAuditDate)
                                End If
                                sb.AppendLine(Resources2.StringTable.GetString2(190712))
                            Else
                                sb.AppendLine(Resources2.StringTable.GetString2(190716))
                            End If
                        End If
                    Else
                        sb.AppendLine(Resources2.StringTable.GetString2(190720) & sZipFileName & Resources2.StringTable.GetString2(190724))
                    End If
                End If
            ElseIf Not AppSettings.ShowParameters Then
                ' With no automatic backup, the user must confirm a five-part message. Answering
                ' No ends the audit before anything is written.
                Dim sMessage() As String = New String(4) {Localizer.GetMessage(727, Resources2.StringTable.GetString2(190728)), Resources2.StringTable.GetString2(190732), Localizer.GetMessage(728, Resources2.StringTable.GetString2(190736)), Resources2.StringTable.GetString2(190740), Localizer.GetMessage(729, Resources2.StringTable.GetString2(190744))}
                If zaldetiaMsgBox.Show(String.Concat(sMessage), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Stop, MessageBoxDefaultButton.Button1) = DialogResult.No Then Exit Sub
                ' In this branch the backup goes to the AppState.ScannerName folder, and only when
                ' that folder exists and upload is checked.
                If chkUploadBackup.CheckState = CheckState.Checked And (IO.Directory.Exists(Trim(AppState.ScannerName))) Then
                    If Val(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)) < Val(AppSettings.MaxSystemDate) Then
                        Dim af As BackupForm = My.Forms.BackupForm
                        af.SetIsScheduled(True)
                        af.txtPath.Text = AppState.ScannerName
                        af.OnBackupClick(sender, New System.EventArgs)
                        af.SetIsScheduled(False)

                        sZipFileName = af.GetLastBackupPath()
                        af = Nothing
                        If AppSettings.ShowParameters Then
                            My.Forms.GetUploadForm().UploadBackupToFtp(sZipFileName, AppState.BranchName)
                        Else
                            My.Forms.GetUploadForm().UploadBackupToFtp(sZipFileName, AppSettings.EndAuditDate)
                        End If
                    End If
                    ' Records in the summary whether the archive file named by sZipFileName
                    ' exists.
                    If IO.File.Exists(sZipFileName) Then
                        sb.AppendLine(Resources2.StringTable.GetString2(190748))
                    Else
                        sb.AppendLine(Resources2.StringTable.GetString2(190752))
                    End If
                End If
                sb.AppendLine(Resources2.StringTable.GetString2(190756))
            End If

            OnProgressChanged(Resources2.StringTable.GetString2(190760) & Date.Now.ToString() & Resources2.StringTable.GetString2(190764))
            OnProgressChanged(Resources2.StringTable.GetString2(190768) & Date.Now.ToString() & Resources2.StringTable.GetString2(190772))
            ' Saves this form's options before any of the database work starts.
            SaveSettings()
            OnProgressChanged(Resources2.StringTable.GetString2(190776) & Date.Now.ToString() & Resources2.StringTable.GetString2(190780))
            OnProgressChanged(Resources2.StringTable.GetString2(190784) & Date.Now.ToString() & Resources2.StringTable.GetString2(190788))

            ' On the first run after the calendar becomes ready, column 1 of dgOtherCharges is set
            ' through SetColumnChecked, and the flag is cleared so this happens only once.
            If _isCalendarReady Then
                SalesHelpers.SetColumnChecked(dgOtherCharges, 1, 0)
                _isCalendarReady = False
            End If

            ' Joins the values of the checked rows of dgOtherCharges into one string. The command
            ' runs only when that string is not blank, so no command is sent with an empty list.
            sDelUnitTypeCFS = SalesHelpers.JoinCheckedValues(dgOtherCharges, 1, 0, False)
            If Trim(sDelUnitTypeCFS) <> "" Then DatabaseModule.ExecuteCommand(Resources2.StringTable.GetString2(190792) & sDelUnitTypeCFS & Resources2.StringTable.GetString2(190796))
            OnProgressChanged(Resources2.StringTable.GetString2(190800) & Date.Now.ToString() & Resources2.StringTable.GetString2(190804))
            OnProgressChanged(Resources2.StringTable.GetString2(190808) & Date.Now.ToString() & Resources2.StringTable.GetString2(190812))

            ' Four fixed commands run in this order, before any day is processed.
            Dim sInfo As String = Resources2.StringTable.GetString2(190816)
            DatabaseModule.ExecuteCommand(sInfo)

            sInfo = Resources2.StringTable.GetString2(190820)
            DatabaseModule.ExecuteCommand(sInfo)

            sInfo = Resources2.StringTable.GetString2(190824)
            DatabaseModule.ExecuteCommand(sInfo)

            sInfo = Resources2.StringTable.GetString2(190828)
            DatabaseModule.ExecuteCommand(sInfo)
            OnProgressChanged(Resources2.StringTable.GetString2(190832) & Date.Now.ToString() & Resources2.StringTable.GetString2(190836))

            ' ForceRun follows the no-show reservation box for the rest of the run.
            _chargeLoader.ForceRun = CBool(IIf(chkNoShowReservation.Checked, True, False))
            OnProgressChanged(Resources2.StringTable.GetString2(190840) & Date.Now.ToString() & Resources2.StringTable.GetString2(190844))

            ' First pass: ResolveReportCode is called once per day, from ReferenceDate+1 through
            ' _lastNewDay. For example, with reference D and new day D+3 it runs for D+1, D+2 and
            ' D+3. A non-blank return is shown as an error and stops the audit before any per-day
            ' update.
            dtCurrentDate = dtConSvcEnd.AddDays(1)
            Do While dtCurrentDate <= _lastNewDay
                ' The old and new value lists are rebuilt from the grid on every day of the loop.
                sNShowResOldCFS = SalesHelpers.JoinCheckedValues(dgChangeUnits, 1, 0, False)
                sNShowResNewCFS = SalesHelpers.JoinCheckedValues(dgChangeUnits, 1, 0, True)

                Dim objRoomTypeData As New ReportService

                Dim sRetByVal As String = ""
                OnProgressChanged(Resources2.StringTable.GetString2(190848) & Date.Now.ToString() & Resources2.StringTable.GetString2(190852))
                sRetByVal = CStr(objRoomTypeData.ResolveReportCode(sNShowResOldCFS, sNShowResNewCFS, dgChangeUnits, dtCurrentDate, chkAutoCheckOutStayOver.Checked, True, dgToChkOut, True))
                OnProgressChanged(Resources2.StringTable.GetString2(190856) & Date.Now.ToString() & Resources2.StringTable.GetString2(190860))
                If Trim(sRetByVal) <> "" Then
                    zaldetiaMsgBox.Show(sRetByVal, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                dtCurrentDate = dtCurrentDate.AddDays(1)
            Loop

            ' The date is reset to the first unaudited day for the main loop below. The row pass
            ' that follows runs once, not once per day.
            dtCurrentDate = dtConSvcEnd.AddDays(1)
            Dim nRowsCount As Integer = 0
            For nRowsCount = 0 To dgChangeUnits.Rows.Count - 1
                nCount = 0
                nRoomTypeGL = 0
                nSubClass = 0
                nGlRef = 0

                ' Column 0's tick chooses the path. A ticked row writes one audit line and runs a
                ' command built from the row's values, a date range from dtConSvcEnd to now, and
                ' ClientModuleId. An unticked row writes two audit lines dated on the first
                ' unaudited day.
                If dgChangeUnits.Rows(nRowsCount).Cells(0).Value = True Then
                    nCount = dgChangeUnits.Rows(nRowsCount).Cells(Resources2.StringTable.GetString2(190864)).Value
                    nRoomTypeGL = dgChangeUnits.Rows(nRowsCount).Cells(Resources2.StringTable.GetString2(190868)).Value
                    nSubClass = dgChangeUnits.Rows(nRowsCount).Cells(Resources2.StringTable.GetString2(190872)).Value

                    _chargeLoader.WriteAuditLine(nCount, nRoomTypeGL, nSubClass)

                    sInfo = Resources2.StringTable.GetString2(190876) & nCount & Resources2.StringTable.GetString2(190880) & DateFormatting.FormatDateRange(dtConSvcEnd, Date.Now) & Resources2.StringTable.GetString2(190884) & nRoomTypeGL & Resources2.StringTable.GetString2(190888) & nSubClass & Resources2.StringTable.GetString2(190892) & AppState.ClientModuleId & Resources2.StringTable.GetString2(190896)
                    DatabaseModule.ExecuteCommand(sInfo)
                Else
                    nCount = dgChangeUnits.Rows(nRowsCount).Cells(Resources2.StringTable.GetString2(190900)).Value
                    nRoomTypeGL = dgChangeUnits.Rows(nRowsCount).Cells(Resources2.StringTable.GetString2(190904)).Value
                    nSubClass = dgChangeUnits.Rows(nRowsCount).Cells(Resources2.StringTable.GetString2(190908)).Value

                    ' A DBNull GL reference becomes -1. IIf evaluates both arguments, which here
                    ' only read the same cell.
                    nGlRef = IIf(IsDBNull(dgChangeUnits.Rows(nRowsCount).Cells(Resources2.StringTable.GetString2(190912)).Value), -1, dgChangeUnits.Rows(nRowsCount).Cells(Resources2.StringTable.GetString2(190916)).Value)

                    _chargeLoader.WriteTwoAuditLines(nCount, nGlRef, nRoomTypeGL, nSubClass, dtCurrentDate)
                End If
            Next
            OnProgressChanged(Resources2.StringTable.GetString2(190920) & Date.Now.ToString() & Resources2.StringTable.GetString2(190924))

            ' Main pass, one iteration per day from ReferenceDate+1 through _lastNewDay.
            Do While dtCurrentDate <= _lastNewDay
                OnProgressChanged(Resources2.StringTable.GetString2(190928) & Date.Now.ToString() & Resources2.StringTable.GetString2(190932))

                If AppState.IsNetworkSite Then
                    ' Overwritten on every day, so only the last day's result decides the summary
                    ' line chosen later.
                    bAuthForDelUnitTypeCF = _chargeLoader.RebuildWeeklyRecords(dtCurrentDate)
                End If

                OnProgressChanged(Resources2.StringTable.GetString2(190936) & Date.Now.ToString() & Resources2.StringTable.GetString2(190940))
                OnProgressChanged(Resources2.StringTable.GetString2(190944) & Date.Now.ToString() & Resources2.StringTable.GetString2(190948))

                ' If ExecuteDailyUpdate returns True, the day gets full processing. If it returns
                ' False, only audit lines are written for each row.
                If _chargeLoader.ExecuteDailyUpdate(_selectedBuilding, dtCurrentDate) Then
                    OnProgressChanged(Resources2.StringTable.GetString2(190952) & Date.Now.ToString() & Resources2.StringTable.GetString2(190956))
                    OnProgressChanged(Resources2.StringTable.GetString2(190960) & Date.Now.ToString() & Resources2.StringTable.GetString2(190964))

                    Dim objCheckOutData As New ReportService2

                    ' For each ticked row, daily entries are saved for the previous day and the
                    ' current day together.
                    For nRowsCount = 0 To dgChangeUnits.Rows.Count - 1
                        nCount = 0
                        nRoomTypeGL = 0
                        nSubClass = 0
                        nGlRef = 0
                        If dgChangeUnits.Rows(nRowsCount).Cells(0).Value = True Then
                            nCount = dgChangeUnits.Rows(nRowsCount).Cells(Resources2.StringTable.GetString2(190968)).Value
                            nGlRef = IIf(IsDBNull(dgChangeUnits.Rows(nRowsCount).Cells(Resources2.StringTable.GetString2(190972)).Value), -1, dgChangeUnits.Rows(nRowsCount).Cells(Resources2.StringTable.GetString2(190976)).Value)
                            objCheckOutData.SaveDailyEntries(nCount, nGlRef, dtCurrentDate.AddDays(-1), dtCurrentDate)
                        End If
                    Next

                    objCheckOutData = Nothing

                    OnProgressChanged(Resources2.StringTable.GetString2(190980) & Date.Now.ToString() & Resources2.StringTable.GetString2(190984))

                    If chkAutoCheckOutStayOver.Checked Then
                        OnProgressChanged(Resources2.StringTable.GetString2(190988) & Date.Now.ToString() & Resources2.StringTable.GetString2(190992))
                        ' bUnitCheckedOut is replaced on each day, so the summary reflects the
                        ' last day processed.
                        bUnitCheckedOut = _chargeLoader.LoadReportValues(dtCurrentDate)

                        For nRowsCount = 0 To dgChangeUnits.Rows.Count - 1
                            nCount = 0
                            nRoomTypeGL = 0
                            nSubClass = 0
                            nGlRef = 0

                            If dgChangeUnits.Rows(nRowsCount).Cells(0).Value = True Then
                                nCount = dgChangeUnits.Rows(nRowsCount).Cells(Resources2.StringTable.GetString2(190996)).Value
                                nRoomTypeGL = dgChangeUnits.Rows(nRowsCount).Cells(Resources2.StringTable.GetString2(191000)).Value
                                nSubClass = dgChangeUnits.Rows(nRowsCount).Cells(Resources2.StringTable.GetString2(191004)).Value

                                nGlRef = IIf(IsDBNull(dgChangeUnits.Rows(nRowsCount).Cells(Resources2.StringTable.GetString2(191008)).Value), -1, dgChangeUnits.Rows(nRowsCount).Cells(Resources2.StringTable.GetString2(191012)).Value)

                                ' Arguments are passed with nSubClass before nRoomTypeGL, the same
                                ' order used in the else branch further down.
                                _chargeLoader.WriteTwoAuditLines(nCount, nGlRef, nSubClass, nRoomTypeGL, dtCurrentDate)
                            End If
                        Next
                        OnProgressChanged(Resources2.StringTable.GetString2(191016) & Date.Now.ToString() & Resources2.StringTable.GetString2(191020))
                    End If

                    ' Marks that at least one day passed ExecuteDailyUpdate, which enables the
                    ' post-audit block.
                    bDayProcessed = True

                    If AppState.IsShadowed Then
                        OnProgressChanged(Resources2.StringTable.GetString2(191024) & Date.Now.ToString() & Resources2.StringTable.GetString2(191028))
                        _chargeLoader.ProcessPendingPayments(dtCurrentDate)
                        OnProgressChanged(Resources2.StringTable.GetString2(191032) & Date.Now.ToString() & Resources2.StringTable.GetString2(191036))
                    End If

                    ' On network sites, daily statistics are built before accruals are calculated
                    ' for the same day.
                    If AppState.IsNetworkSite Then
                        OnProgressChanged(Resources2.StringTable.GetString2(191040) & Date.Now.ToString() & Resources2.StringTable.GetString2(191044))
                        _chargeLoader.BuildDailyStatistics(dtCurrentDate)
                        OnProgressChanged(Resources2.StringTable.GetString2(191048) & Date.Now.ToString() & Resources2.StringTable.GetString2(191052))
                        OnProgressChanged(Resources2.StringTable.GetString2(191056) & Date.Now.ToString() & Resources2.StringTable.GetString2(191060))
                        AppState.CalculateAccruals(dtCurrentDate)
                        OnProgressChanged(Resources2.StringTable.GetString2(191064) & Date.Now.ToString() & Resources2.StringTable.GetString2(191068))
                    End If

                    OnProgressChanged(Resources2.StringTable.GetString2(191072) & Date.Now.ToString() & Resources2.StringTable.GetString2(191076))
                    ProcessTaxReminders(dtCurrentDate)
                    OnProgressChanged(Resources2.StringTable.GetString2(191080) & Date.Now.ToString() & Resources2.StringTable.GetString2(191084))
                    ' The export runs only when Val(ProgressLabel) is positive, and it covers the
                    ' day before the one being processed. For example, while processing D+1 it
                    ' exports D.
                    If Val(AppState.ProgressLabel) > 0 Then
                        OnProgressChanged(Resources2.StringTable.GetString2(191088) & Date.Now.ToString() & Resources2.StringTable.GetString2(191092))
                        _chargeLoader.ExportAndUploadFile(dtCurrentDate.AddDays(-1))
                        OnProgressChanged(Resources2.StringTable.GetString2(191096) & Date.Now.ToString() & Resources2.StringTable.GetString2(191100))
                    End If
                Else
                    ' Failure path for this day: every row still gets audit lines, ticked rows
                    ' through WriteAuditLine and unticked rows through WriteTwoAuditLines.
                    OnProgressChanged(Resources2.StringTable.GetString2(191104) & Date.Now.ToString() & Resources2.StringTable.GetString2(191108))

                    For nRowsCount = 0 To dgChangeUnits.Rows.Count - 1
                        nCount = 0
                        nRoomTypeGL = 0
                        nSubClass = 0
                        nGlRef = 0

                        If dgChangeUnits.Rows(nRowsCount).Cells(0).Value = True Then
                            nCount = dgChangeUnits.Rows(nRowsCount).Cells(Resources2.StringTable.GetString2(191112)).Value
                            nRoomTypeGL = dgChangeUnits.Rows(nRowsCount).Cells(Resources2.StringTable.GetString2(191116)).Value
                            nSubClass = dgChangeUnits.Rows(nRowsCount).Cells(Resources2.StringTable.GetString2(191120)).Value
                            _chargeLoader.WriteAuditLine(nCount, nSubClass, nRoomTypeGL)
                        Else
                            nCount = dgChangeUnits.Rows(nRowsCount).Cells(Resources2.StringTable.GetString2(191124)).Value
                            nRoomTypeGL = dgChangeUnits.Rows(nRowsCount).Cells(Resources2.StringTable.GetString2(191128)).Value
                            nSubClass = dgChangeUnits.Rows(nRowsCount).Cells(Resources2.StringTable.GetString2(191132)).Value

                            nGlRef = IIf(IsDBNull(dgChangeUnits.Rows(nRowsCount).Cells(Resources2.StringTable.GetString2(191136)).Value), -1, dgChangeUnits.Rows(nRowsCount).Cells(Resources2.StringTable.GetString2(191140)).Value)

                            _chargeLoader.WriteTwoAuditLines(nCount, nGlRef, nSubClass, nRoomTypeGL, dtCurrentDate)
                        End If
                        OnProgressChanged(Resources2.StringTable.GetString2(191144) & Date.Now.ToString() & Resources2.StringTable.GetString2(191148))
                    Next
                    ' On network sites the date range is saved even though the daily update
                    ' failed.
                    If AppState.IsNetworkSite Then
                        _chargeLoader.SaveDateRange()
                    End If
                End If
                dtCurrentDate = dtCurrentDate.AddDays(1)
            Loop

            ' Post-audit work runs only if at least one day succeeded. Otherwise the floor status
            ' counts are simply reloaded.
            If bDayProcessed Then
                OnProgressChanged(Resources2.StringTable.GetString2(191152) & Date.Now.ToString() & Resources2.StringTable.GetString2(191156))
                _chargeLoader.WriteStatusLine()
                OnProgressChanged(Resources2.StringTable.GetString2(191160) & Date.Now.ToString() & Resources2.StringTable.GetString2(191164))

                sb.AppendLine(Resources2.StringTable.GetString2(191168))

                ' Network sites recalculate commissions, and the summary line depends on the last
                ' RebuildWeeklyRecords result.
                If AppState.IsNetworkSite Then
                    OnProgressChanged(Resources2.StringTable.GetString2(191172) & Date.Now.ToString() & Resources2.StringTable.GetString2(191176))
                    SalesHelpers.RecalculateCommissions()
                    OnProgressChanged(Resources2.StringTable.GetString2(191180) & Date.Now.ToString() & Resources2.StringTable.GetString2(191184))

                    If bAuthForDelUnitTypeCF = True Then
                        sb.AppendLine(Resources2.StringTable.GetString2(191188))
                    Else
                        sb.AppendLine(Resources2.StringTable.GetString2(191192))
                    End If
                Else
                    sb.AppendLine(Resources2.StringTable.GetString2(191196))
                End If

                If chkAutoCheckOutStayOver.Checked Then
                    If bUnitCheckedOut Then
                        sb.AppendLine(Resources2.StringTable.GetString2(191200))
                    Else
                        sb.AppendLine(Resources2.StringTable.GetString2(191204))
                    End If
                Else
                    sb.AppendLine(Resources2.StringTable.GetString2(191208))
                End If

                If chkNoShowReservation.Checked Then
                    sb.AppendLine(Resources2.StringTable.GetString2(191212))
                Else
                    sb.AppendLine(Resources2.StringTable.GetString2(191216))
                End If

                ' Reports are printed or prepared when automatic printing is checked or
                ' AppState.IsCentered is set. ReportDate is set to the reference date the audit
                ' started from.
                If chkAutomaticPrint.Checked Or AppState.IsCentered Then

                    _chargeLoader.ReportDate = dtConSvcEnd

                    OnProgressChanged(Resources2.StringTable.GetString2(191220) & Date.Now.ToString() & Resources2.StringTable.GetString2(191224))
                    ' htOtherTo goes in as its current value and is then read as name-to-path
                    ' pairs. One heading line is added when it has entries, then one line per file
                    ' saying whether that file exists.
                    _chargeLoader.PrintNewDayReports(chkAutomaticPrint.Checked, AppState.IsCentered, htOtherTo)
                    OnProgressChanged(Resources2.StringTable.GetString2(191228) & Date.Now.ToString() & Resources2.StringTable.GetString2(191232))
                    If htOtherTo.Count > 0 Then sb.AppendLine(Resources2.StringTable.GetString2(191236))

                    For Each strKey As String In htOtherTo.Keys
                        If IO.File.Exists(htOtherTo(strKey)) Then
                            sb.AppendLine(Resources2.StringTable.GetString2(191240) & strKey & Resources2.StringTable.GetString2(191244))
                        Else
                            sb.AppendLine(Resources2.StringTable.GetString2(191248) & strKey & Resources2.StringTable.GetString2(191252))
                        End If
                    Next
                    ' For centered sites, summary statistics are built for the starting reference
                    ' date and appended as key/value lines, followed by fixed lines,
                    ' AppState.DisabledMessage and a timestamp.
                    If AppState.IsCentered Then
                        OnProgressChanged(Resources2.StringTable.GetString2(191256) & Date.Now.ToString() & Resources2.StringTable.GetString2(191260))

                        htOtherFrom = _chargeLoader.BuildSummaryStatistics(DateFormatting.FormatDate(CStr(dtConSvcEnd), False, True, True))

                        OnProgressChanged(Resources2.StringTable.GetString2(191264) & Date.Now.ToString() & Resources2.StringTable.GetString2(191268))

                        If Not IsNothing(htOtherFrom) Then
                            sb.AppendLine(Resources2.StringTable.GetString2(191272))
                            For Each strKey As String In htOtherFrom.Keys
                                sb.AppendLine(Resources2.StringTable.GetString2(191276) & strKey & Resources2.StringTable.GetString2(191280) & htOtherFrom(strKey) & Resources2.StringTable.GetString2(191284))
                            Next
                        End If
                        sb.AppendLine(Resources2.StringTable.GetString2(191288))
                        sb.AppendLine(Resources2.StringTable.GetString2(191292))
                        sb.AppendLine(Resources2.StringTable.GetString2(191296))
                        sb.AppendLine(Resources2.StringTable.GetString2(191300) & AppState.DisabledMessage)
                        sb.AppendLine(Resources2.StringTable.GetString2(191304))
                        sb.AppendLine(Resources2.StringTable.GetString2(191308))
                        If AppSettings.ShowParameters Then
                            ' The timestamp follows the same ApplyTimeOffset rule as the date
                            ' check at the start.
                            sb.AppendLine(Resources2.StringTable.GetString2(191312) & CStr(AppState.ApplyTimeOffset(Date.Now)))
                        Else
                            sb.AppendLine(Resources2.StringTable.GetString2(191316) & CStr(Date.Now))
                        End If
                        sb.AppendLine(Resources2.StringTable.GetString2(191320))
                        sb.AppendLine(Resources2.StringTable.GetString2(191324))

                        ' SendReportEmail receives the whole summary and the report file map. Its
                        ' Boolean result later decides whether those files are deleted.
                        bCrystalAlwaysSaveAsXml = _chargeLoader.SendReportEmail(sb, htOtherTo)
                    End If
                    ' Lets the UI process pending messages after printing and mailing.
                    Application.DoEvents()
                End If

                OnProgressChanged(Resources2.StringTable.GetString2(191328) & Date.Now.ToString() & Resources2.StringTable.GetString2(191332))

                ' Processes the span from the day after ReferenceDate to _lastNewDay, passing
                ' _lastNewDay as the third argument too.
                _chargeLoader.ProcessDateRange(AppState.ReferenceDate.AddDays(1), _lastNewDay, _lastNewDay)

                OnProgressChanged(Resources2.StringTable.GetString2(191336) & Date.Now.ToString() & Resources2.StringTable.GetString2(191340))
            Else
                ' No day succeeded, so only the tape chart's floor status counts are reloaded,
                ' with message pumping before and after.
                System.Windows.Forms.Application.DoEvents()
                My.Forms.TapeChartForm.LoadFloorStatusCounts()
                System.Windows.Forms.Application.DoEvents()
            End If

            OnProgressChanged(Resources2.StringTable.GetString2(191344) & Date.Now.ToString() & Resources2.StringTable.GetString2(191348))
            ' Stores the abbreviated name of the new day's month. For example, month 3 gives the
            ' short form of the third month's name in the current culture.
            Dim nMonth As Integer = Month(_lastNewDay)
            AppState.CurrentMonthName = MonthName(nMonth, True)
            ' LastBusinessDate and its formatted text are set before LoadDateSettings, so that
            ' call sees the new business date.
            AppState.LastBusinessDate = _lastNewDay
            AppState.BusinessDateText = DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)
            AppState.LoadDateSettings()
            LogSessionEvent()

            Dim p As Integer = 0
            Dim args As New KeyValueStore
            ' Reads a number from the database. Val turns non-numeric text into 0.
            p = CInt(Val(DatabaseModule.QueryString(Resources2.StringTable.GetString2(191352))))

            ' When the working year changed, it is written to its own store. A fresh store is then
            ' created for the setting below.
            If AppState.WorkingYear <> p Then
                args.SetValue(Resources2.StringTable.GetString2(191356), p)
                AppState.WorkingYear = p
                args = Nothing
            End If
            ' args is Nothing only when the year branch above ran, so the setting below always has
            ' a store to write to.
            If args Is Nothing Then
                args = New KeyValueStore
            End If
            ' Stores one of two fixed values, depending on the no-show reservation box.
            args.SetValue(Resources2.StringTable.GetString2(191360), IIf(chkNoShowReservation.Checked, Resources2.StringTable.GetString2(191364), Resources2.StringTable.GetString2(191368)))

            AppState.RunDailyTotalsProcedure(AppState.ReferenceDate)

            ' The tape chart pickers are reset from the new ReferenceDate. The BCR range covers
            ' DefaultViewMode days; for example, a value of 14 gives R through R+13.
            With My.Forms.TapeChartForm.dtpBCRFromDate
                .Value = AppState.ReferenceDate
                .CalendarTodayDate = AppState.ReferenceDate
            End With
            My.Forms.TapeChartForm.dtpBCRToDate.Value = AppState.ReferenceDate.AddDays(AppState.DefaultViewMode).AddDays(-1)

            My.Forms.TapeChartForm.dtpFlashASFromDate.Value = AppState.ReferenceDate
            ' The flash availability range covers the reference date through seven days later.
            My.Forms.TapeChartForm.dtpFlashASToDate.Value = AppState.ReferenceDate.AddDays(7)
            With My.Forms.TapeChartForm.dtpFlashUnitTypeInvDate
                .Value = AppState.ReferenceDate
                .CalendarTodayDate = AppState.ReferenceDate
            End With
            With My.Forms.TapeChartForm.dtpFlashRateFromDate
                .Value = AppState.ReferenceDate
                ' The rate start date is capped at 20 days before LastBackupDate, while the end
                ' picker is capped at LastBackupDate itself.
                .MaxDate = AppState.LastBackupDate.AddDays(-20)
                .CalendarTodayDate = AppState.ReferenceDate
            End With
            My.Forms.TapeChartForm.dtpFlashRateToDate.MaxDate = AppState.LastBackupDate
            ' Calls the handler directly so the dependent rate view refreshes for the new dates.
            My.Forms.TapeChartForm.FlashRateFromDateChanged(sender, e)

            ' Only when the micro rate tab is visible. The start cap is LastBackupDate minus
            ' VisibleColumns days; for example, 7 columns puts the cap 7 days before
            ' LastBackupDate.
            If My.Forms.TapeChartForm.tbpMicroUnitRate.Visible Then
                My.Forms.TapeChartForm.dtpMicroFromDate.Value = AppState.ReferenceDate
                My.Forms.TapeChartForm.dtpMicroFromDate.MaxDate = AppState.LastBackupDate.AddDays(AppState.VisibleColumns * -1)
                My.Forms.TapeChartForm.dtpMicroToDate.MaxDate = AppState.LastBackupDate
                My.Forms.TapeChartForm.MicroFromDateChanged(sender, e)
            End If
            My.Forms.TapeChartForm.dtpStay.MaxDate = AppState.LastBackupDate
            My.Forms.TapeChartForm.dtpStay.Value = AppState.ReferenceDate

            ' Refreshes the floor view here, and again at the end after the CRS requests.
            My.Forms.TapeChartForm.RefreshFloorView()

            Application.DoEvents()
            ' The form is closed, but this handler keeps running through the CRS and cleanup steps
            ' below.
            Me.Close()
            Application.DoEvents()

            _isCancelled = True

            ' With a CRS licence, inventory and rates are first requested for the single day 364
            ' days ahead. A stored date is then read from a fresh KeyValueStore.
            If AppState.IsCrsLicensed Then
                Dim objGroupBookingData As New CrsRequestService
                objGroupBookingData.RequestInventory(AppState.ReferenceDate.AddDays(364), AppState.ReferenceDate.AddDays(364), 0, "")
                objGroupBookingData.RequestUnitTypeRates(AppState.ReferenceDate.AddDays(364), AppState.ReferenceDate.AddDays(364), 0, 0, False, "", "")

                args = New KeyValueStore
                Dim strGroupBookingSysDate As String = CStr(args.GetValue(Resources2.StringTable.GetString2(191372)))

                ' When the stored date equals the formatted ReferenceDate, three months of
                ' inventory and both rate variants are requested, and the stored value is moved to
                ' ReferenceDate plus SearchMaxResults days. Otherwise RegisterStores runs if
                ' logging is enabled.
                If DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) = strGroupBookingSysDate Then
                    objGroupBookingData.RequestInventory(AppState.ReferenceDate, AppState.ReferenceDate.AddMonths(3), 0, "")
                    objGroupBookingData.RequestUnitTypeRates(AppState.ReferenceDate, AppState.ReferenceDate.AddMonths(3), 0, 0, False, "", "")
                    objGroupBookingData.RequestUnitTypeRates(AppState.ReferenceDate, AppState.ReferenceDate.AddMonths(3), 0, 0, True, "", "")
                    objGroupBookingData = Nothing
                    args.SetValue(Resources2.StringTable.GetString2(191376), DateFormatting.FormatDate(CStr(AppState.ReferenceDate.AddDays(AppState.SearchMaxResults)), False, True, True))
                ElseIf AppState.IsLogEnabled Then
                    _chargeLoader.RegisterStores()
                End If

                objGroupBookingData = Nothing
                args = Nothing
            End If

            ' Report files are deleted only after a True result from SendReportEmail, and only
            ' those files that still exist.
            If bCrystalAlwaysSaveAsXml And Not IsNothing(htOtherTo) Then
                For Each strKey As String In htOtherTo.Keys
                    If IO.File.Exists(htOtherTo(strKey)) Then
                        IO.File.Delete(htOtherTo(strKey))
                    End If
                Next
            End If

            My.Forms.TapeChartForm.RefreshFloorView()
            ' Leaving here still runs the Finally block.
            Exit Sub

        Catch exc As Exception
            ' Any exception is reported through HandleError and not rethrown. Work already
            ' committed by earlier steps stays in place.
            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(191380), exc.Message, "")
        Finally
            ' Runs on every exit from the Try, including the early validation exits and the
            ' ResolveReportCode abort. It executes a command built around _selectedBuilding.
            DatabaseModule.ExecuteCommand(Resources2.StringTable.GetString2(191384) & _selectedBuilding & Resources2.StringTable.GetString2(191388))

            ' Empties and releases the report file map if one was produced.
            If htOtherTo IsNot Nothing Then
                htOtherTo.Clear()
                htOtherTo = Nothing
            End If
        End Try
    End Sub
#End Region
End Class
