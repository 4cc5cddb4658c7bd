' Loads and saves the backup and new-day options of the guest ledger form and keeps its ledger
' grids matched to the selected building and tab. LoadSettings reads options from a KeyValueStore
' and from _backupService, then sets checkboxes and the path box according to AppState.LicenseMode
' and user rights. After that it lays out the five ledger grids and calls RunBackup,
' HighlightMatchingRooms, UpdateStatusHeading and UpdateTabTitles; SaveSettings writes edits back
' through _backupService. _backupPath is shared by LoadSettings, the automatic-backup checkbox
' handler, the browse button and SaveSettings. _allowRowCheck gates the tab and building handlers,
' and _isRefreshing stops chkAll's handler from reacting while a cell click sets it.
Partial Public Class GuestLedgerForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region " Declaration "

#End Region

#Region " Event Subs "

    Private Sub OnCloseClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Does nothing while _allowRowCheck is False, so tab changes made then, such as LoadSettings
    ''' selecting tab 0, lay out no grid here.
    ''' </summary>
    Private Sub RefreshActiveGrid(ByVal sender As Object, ByVal e As EventArgs) Handles tbGuestLedger.SelectedPageChanged

        If _allowRowCheck = False Then Exit Sub

        Try
            ' Tabs 0 to 4 map to the five ledger grids, and the tab index is passed on as the grid
            ' number; tab 6 and any other index only reach UpdateStatusHeading.
            Select Case tbGuestLedger.SelectedIndex
                Case 0
                    SalesHelpers.ApplyGridLayout(dgInHouse, 0, cboBuildingName.SelectedValue, Me.Name)
                    ' Only the in-house tab re-runs room highlighting after its layout.
                    Call HighlightMatchingRooms(cboBuildingName.SelectedValue)
                Case 1
                    SalesHelpers.ApplyGridLayout(dgToChkOut, 1, cboBuildingName.SelectedValue, Me.Name)
                Case 2
                    SalesHelpers.ApplyGridLayout(dgCheckedOut, 2, cboBuildingName.SelectedValue, Me.Name)
                Case 3
                    SalesHelpers.ApplyGridLayout(dgRes, 3, cboBuildingName.SelectedValue, Me.Name)
                Case 4
                    SalesHelpers.ApplyGridLayout(dgBooking, 4, cboBuildingName.SelectedValue, Me.Name)
                Case 5
                    ' The other-charges column reset runs once per raised flag: clearing
                    ' _isCalendarReady makes later visits to this tab leave the user's ticks
                    ' alone.
                    If _isCalendarReady Then
                        SalesHelpers.SetColumnChecked(dgOtherCharges, 1, 0)
                        _isCalendarReady = False
                    End If
                Case 6
            End Select
            UpdateStatusHeading()

        Catch ex As Exception
            ' Errors are shown through HandleError with the form's caption and are not rethrown.
            AppState.HandleError(_errorCaption & ResourceStrings.StringTable.GetString(191392), ex.Message, "")
        End Try

    End Sub

#End Region

#Region " Private Sub "

    ''' <summary>
    ''' Four ledger grids and dgChangeUnits share one double-click handler; dgBooking and
    ''' dgOtherCharges are not wired here. Each call adds the handlers again, so a second call would
    ''' make one double-click run the handler twice.
    ''' </summary>
    Private Sub BindDoubleClickHandlers()
        AddHandler dgCheckedOut.CellDoubleClick, AddressOf HandleGuestLedgerCellClick
        AddHandler dgInHouse.CellDoubleClick, AddressOf HandleGuestLedgerCellClick
        AddHandler dgRes.CellDoubleClick, AddressOf HandleGuestLedgerCellClick
        AddHandler dgToChkOut.CellDoubleClick, AddressOf HandleGuestLedgerCellClick
        AddHandler dgChangeUnits.CellDoubleClick, AddressOf HandleGuestLedgerCellClick
    End Sub

    ''' <summary>
    ''' Starts with the path box empty and locked, so it stays that way unless a later branch turns
    ''' it on.
    ''' </summary>
    Private Sub LoadSettings()

        txtPath.Text = ""
        txtPath.Enabled = False
        txtPath.ButtonSpecs(0).Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False
        If AppState.IsRightAligned Then
            chkAutomaticPrint.Checked = True
        Else
            chkAutomaticPrint.Checked = False
        End If

        Dim loDBConnection As New KeyValueStore

        ' Only the exact text "No" for option 115 ticks the box; any other value leaves it clear.
        chkNoShowReservation.Checked = IIf(loDBConnection.GetValue("SELECT value FROM system WHERE option_id=115") = "No", True, False)

        ' When option 142 is "Yes" the stay-over box loads from option 153, and its Tag keeps that
        ' loaded state so SaveSettings writes it only if the user changed it.
        If loDBConnection.GetValue("SELECT value FROM system WHERE option_id=142") = "Yes" Then

            chkAutoCheckOutStayOver.Checked = IIf(loDBConnection.GetValue("SELECT value FROM system WHERE option_id=153") = "Yes", True, False)
            chkAutoCheckOutStayOver.Tag = chkAutoCheckOutStayOver.Checked
        Else
            chkAutoCheckOutStayOver.Checked = False
            chkAutoCheckOutStayOver.Enabled = False
        End If

        ' This reset is overwritten below by the EmployeeType check, where only type 2 gets the
        ' box ticked and enabled.
        chkCloseCCProcessBatch.Checked = False : chkCloseCCProcessBatch.Enabled = False

        ' Val turns the schema text into a number, so "1" gives True and blank or non-numeric text
        ' gives 0 and False.
        AppState.IsScannerRegistered = IIf(Val(_backupService.GetSchemaValue(ResourceStrings.StringTable.GetString(191420))) = 1, True, False)
        AppState.ScannerName = _backupService.GetSchemaValue(ResourceStrings.StringTable.GetString(191424))

        AppState.IsHeaderVisible = IIf(Val(_backupService.GetSchemaValue(ResourceStrings.StringTable.GetString(191428))) = 1, True, False)
        If AppState.EmployeeType = 2 Then
            chkCloseCCProcessBatch.Checked = True : chkCloseCCProcessBatch.Enabled = True
        Else
            chkCloseCCProcessBatch.Checked = False : chkCloseCCProcessBatch.Enabled = False
        End If

        SalesHelpers.ShowReport(cboBuildingName, False, False, False)

        ' The upload box is never enabled here; only its checked state is set.
        chkUploadBackup.Enabled = False
        ' Under license mode 256 automatic backup is shown but locked, and the path is filled
        ' read-only when the box is ticked.
        If AppState.LicenseMode = 256 Then
            chkUploadBackup.Checked = False
            chkAutomaticBackup.Enabled = False
            chkAutomaticBackup.Checked = AppState.IsScannerRegistered
            txtPath.Enabled = False
            btnBrowse.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.Container
            If chkAutomaticBackup.CheckState = CheckState.Checked Then
                txtPath.Text = AppState.ScannerName
                _backupPath = txtPath.Text
            End If
        Else
            chkAutomaticBackup.Checked = AppState.IsScannerRegistered
            ' Both sides go through Val, so they are compared as numbers taken from the leading
            ' digits of each string.
            If Val(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)) < Val(AppSettings.MainVersion) Then
                chkUploadBackup.Checked = True
            Else
                chkUploadBackup.Checked = False
            End If
            If AppState.SetAutoBackupRight = 1 Then
                chkAutomaticBackup.Enabled = True
                txtPath.Enabled = True
            Else
                chkAutomaticBackup.Enabled = False
                txtPath.Enabled = False
            End If
            ' A ticked box turns the path box and its button on even when the right check above
            ' turned the path box off.
            If chkAutomaticBackup.CheckState = CheckState.Checked Then
                txtPath.Enabled = True
                txtPath.ButtonSpecs(0).Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.True
                txtPath.Text = AppState.ScannerName
                _backupPath = txtPath.Text
            End If
        End If

        ' Setting chkAutomaticBackup.Checked fires AutomaticBackupCheckChanged when the state
        ' changes, which refills and enables txtPath; the lines after it must come later to lock
        ' the box again and, when tracing, replace the text with LastError.
        If AppSettings.ShowParameters = True Then
            If AppState.IsTraceEnabled Then
                chkAutomaticBackup.Checked = True
                chkAutomaticBackup.Enabled = False
                AppState.IsScannerRegistered = True
                txtPath.Enabled = False
                txtPath.Text = AppState.LastError
                btnBrowse.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.Container
            Else
                chkAutomaticBackup.Checked = False
                chkAutomaticBackup.Enabled = False
                AppState.IsScannerRegistered = False
                txtPath.Enabled = False
                btnBrowse.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.Container
            End If
        End If

        ' Selecting tab 0 may raise RefreshActiveGrid, which is gated by _allowRowCheck.
        tbGuestLedger.SelectedIndex = 0

        ' All five grids are laid out here so that UpdateTabTitles counts current rows.
        SalesHelpers.ApplyGridLayout(dgInHouse, 0, cboBuildingName.SelectedValue, Me.Name)
        SalesHelpers.ApplyGridLayout(dgToChkOut, 1, cboBuildingName.SelectedValue, Me.Name)
        SalesHelpers.ApplyGridLayout(dgCheckedOut, 2, cboBuildingName.SelectedValue, Me.Name)
        SalesHelpers.ApplyGridLayout(dgRes, 3, cboBuildingName.SelectedValue, Me.Name)
        SalesHelpers.ApplyGridLayout(dgBooking, 4, cboBuildingName.SelectedValue, Me.Name)
        _lastNewDay = calNewDay.Value
        RunBackup()
        HighlightMatchingRooms(cboBuildingName.SelectedValue)
        ' Puts chkAll over the header of the first column: a grid at Y=100 with a 25-pixel header
        ' gives 100+12.5-5=107.5, which converts to the Integer 108.
        chkAll.Top = ((dgOtherCharges.Location.Y + dgOtherCharges.ColumnHeadersHeight / 2) - 5)
        chkAll.Left = dgOtherCharges.Location.X + 3
        _isCalendarReady = False
        ' The new-day group is shown only for license modes 128 or 64, when Fix_Time.SCM exists in
        ' AppDataFolder, and when the query returns 1.
        If AppState.LicenseMode = 128 Or AppState.LicenseMode = 64 Then
            If System.IO.File.Exists(AppState.AppDataFolder & "\Fix_Time.SCM") Then
                ' The table query is joined with ClientModuleId and its result is compared to 1.
                If DatabaseModule.QueryString(ResourceStrings.StringTable.GetString(191436) & AppState.ClientModuleId & "") = 1 Then
                    hgAutomaticNewDay.Visible = True
                Else
                    hgAutomaticNewDay.Visible = False
                End If
            Else
                hgAutomaticNewDay.Visible = False
            End If
        Else
            hgAutomaticNewDay.Visible = False
        End If
        ' The heading is message 1168 (with a table string as fallback) followed by the reference
        ' date.
        hdrStatus.Text = MessageCatalog.GetText(1168, ResourceStrings.StringTable.GetString(191440)) & AppState.ReferenceDate
        ' Replace is case-sensitive by default, so only the uppercase "BETA" is swapped for
        ' MessageTokenOne.
        hdrStatus.Text = Replace(hdrStatus.Text, "BETA", AppState.MessageTokenOne)

        UpdateStatusHeading()
        UpdateTabTitles()
    End Sub

    ''' <summary>
    ''' Ticking fills the path from ScannerName and copies it to _backupPath. Unticking clears the
    ''' box but leaves _backupPath as it was, so SaveSettings still sees the old path and writes an
    ''' empty value for it.
    ''' </summary>
    Private Sub AutomaticBackupCheckChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutomaticBackup.CheckedChanged

        txtPath.Text = ""
        If chkAutomaticBackup.CheckState = CheckState.Checked Then
            txtPath.Enabled = True
            txtPath.ButtonSpecs(0).Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.True
            txtPath.Text = AppState.ScannerName
            _backupPath = txtPath.Text
        Else
            txtPath.Text = ""
            txtPath.Enabled = False
            txtPath.ButtonSpecs(0).Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False
        End If

    End Sub

    ''' <summary>
    ''' Does nothing under license mode 256. With a non-blank _backupPath it saves the check state
    ''' and the path (empty when unticked) under two keys; with a blank path it saves only the check
    ''' state, under a third key.
    ''' </summary>
    Private Sub SaveSettings()

        If AppState.LicenseMode <> 256 Then
            If Trim(_backupPath) <> "" Then
                _backupService.SetSchemaValue(ResourceStrings.StringTable.GetString(191448), chkAutomaticBackup.CheckState)
                _backupService.SetSchemaValue(ResourceStrings.StringTable.GetString(191452), IIf(chkAutomaticBackup.Checked, _backupPath, ""))
            Else
                _backupService.SetSchemaValue(ResourceStrings.StringTable.GetString(191456), chkAutomaticBackup.CheckState)
            End If
            _backupService.SetSchemaValue(ResourceStrings.StringTable.GetString(191460), chkUploadBackup.CheckState)
            ' When option 142 was not "Yes", Tag is Nothing, which converts to False and matches
            ' the disabled, unticked box, so nothing is written.
            If chkAutoCheckOutStayOver.Tag <> chkAutoCheckOutStayOver.Checked Then
                _backupService.SetSchemaValue(ResourceStrings.StringTable.GetString(191464), chkAutoCheckOutStayOver.Checked)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Re-lays all five grids for the new building but, unlike the tab handler, does not rerun
    ''' HighlightMatchingRooms.
    ''' </summary>
    Private Sub RefreshAllGrids(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBuildingName.SelectedIndexChanged

        If _allowRowCheck = False Then Exit Sub

        SalesHelpers.ApplyGridLayout(dgInHouse, 0, cboBuildingName.SelectedValue, Me.Name)
        SalesHelpers.ApplyGridLayout(dgToChkOut, 1, cboBuildingName.SelectedValue, Me.Name)
        SalesHelpers.ApplyGridLayout(dgCheckedOut, 2, cboBuildingName.SelectedValue, Me.Name)
        SalesHelpers.ApplyGridLayout(dgRes, 3, cboBuildingName.SelectedValue, Me.Name)
        SalesHelpers.ApplyGridLayout(dgBooking, 4, cboBuildingName.SelectedValue, Me.Name)

        UpdateTabTitles()
        UpdateStatusHeading()

    End Sub

    Private Sub BrowseBackupFolder(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click

        fldBrowserPath.Description = MessageCatalog.GetText(730, ResourceStrings.StringTable.GetString(191468))
        ' Only OK changes the path; cancelling keeps the previous _backupPath and text.
        If fldBrowserPath.ShowDialog() = DialogResult.OK Then
            _backupPath = fldBrowserPath.SelectedPath.ToString
            txtPath.Text = _backupPath
        End If

    End Sub

    Private Sub ToggleAllOtherCharges(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Try
            ' The cell-click handler raises this flag while it sets chkAll, so the whole column is
            ' not rewritten to match.
            If _isRefreshing Then Exit Sub

            SalesHelpers.SetColumnChecked(dgOtherCharges, chkAll.CheckState, 0)

        Catch ex As Exception
            AppState.HandleError(_errorCaption & ResourceStrings.StringTable.GetString(191472), ex.Message, "")
        End Try
    End Sub

    Private Sub OtherChargesCellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgOtherCharges.CellClick
        Try
            If e.RowIndex = -1 Then Exit Sub
            Dim lCol As Integer = e.ColumnIndex

            Select Case lCol
                Case 0
                    _isRefreshing = True

                    ' The code treats EditedFormattedValue as the state before this click applies:
                    ' True means the row is being cleared, so "all" must be cleared.
                    If dgOtherCharges.Item(0, e.RowIndex).EditedFormattedValue = True Then
                        chkAll.Checked = False
                    Else
                        ' The clicked row plus the rows already ticked must cover every row; with
                        ' 5 rows and 4 ticked, 4+1>=5 ticks chkAll.
                        If SalesHelpers.CountCheckedRows(dgOtherCharges) + 1 >= dgOtherCharges.Rows.Count Then
                            chkAll.Checked = True
                        Else
                            chkAll.Checked = False
                        End If
                    End If
                    ' If an exception occurs before this line, _isRefreshing stays True and
                    ' chkAll's handler keeps exiting early.
                    _isRefreshing = False
            End Select

        Catch ex As Exception
            AppState.HandleError(_errorCaption & ResourceStrings.StringTable.GetString(191476), ex.Message, "")
        End Try
    End Sub

    Private Sub ScheduleNewDayTask(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAutomaticNewDaySave.Click
        Dim lsGuestFolder As String = ""
        Dim lsTimeInINI As String = ""
        Dim lsOptionInstallationPath As String = ""
        Try
            ' The installation path is the short form of AppDataFolder joined directly with
            ' ApiAuthScheme.
            lsOptionInstallationPath = SalesHelpers.GetShortPath(AppState.AppDataFolder) & AppState.ApiAuthScheme
            ' "HH" is the 24-hour hour, so 14:30:00 is written as 14:30:00.
            lsTimeInINI = ResourceStrings.StringTable.GetString(191480) & Format(dtAutomaticNewDay.Value, "HH:mm:ss")
            ' When ticked, the check state and the chosen date are saved before the two commands
            ' are started.
            If chkAutomaticNewDay.Checked Then
                With _backupService
                    .SetSchemaValue(ResourceStrings.StringTable.GetString(191488), chkAutomaticNewDay.CheckState)
                    .SetSchemaValue(ResourceStrings.StringTable.GetString(191492), Format(dtAutomaticNewDay.Value, "yyyy-MM-dd"))
                End With
                lsGuestFolder = "start """ & AppState.ApiEndpoint & "\GuestFolder\"" """
                ' With /s, cmd removes only the first and last quote of the command, so the quotes
                ' inside lsGuestFolder reach start unchanged. Shell is called with Wait False, so
                ' the form continues at once.
                Shell("cmd /s /c """ & lsGuestFolder & """", AppWinStyle.MinimizedFocus, False)
                ' The second command is a table string followed by the time, endpoint,
                ' installation path and the word NewDay, each quoted; it runs directly, not
                ' through cmd.
                lsGuestFolder = ResourceStrings.StringTable.GetString(191508) & lsTimeInINI & """ """ & AppState.ApiEndpoint & """ """ & lsOptionInstallationPath & """ NewDay"
                Shell(lsGuestFolder, AppWinStyle.MinimizedFocus, False)
            Else
                ' When unticked, only the start command runs, with "1" and an empty quoted
                ' argument, and no setting is saved.
                lsGuestFolder = "start """ & AppState.ApiEndpoint & "\GuestFolder\"" ""1"" """""
                Shell("cmd /s /c """ & lsGuestFolder & """", AppWinStyle.MinimizedFocus, False)
            End If

        Catch ex As Exception
            AppState.HandleError(_errorCaption & ResourceStrings.StringTable.GetString(191532), ex.Message, "")
        End Try
    End Sub

#End Region

#Region " Tab Titles "

    ''' <summary>
    ''' Each title is a table prefix, the grid's row count and a closing bracket. The booking tab is
    ''' hidden when IsBookingEnabled is False.
    ''' </summary>
    Private Sub UpdateTabTitles()
        Try
            tbpInHouseGuest.Text = ResourceStrings.StringTable.GetString(191536) & dgInHouse.RowCount & ")"
            tbpToChkOut.Text = ResourceStrings.StringTable.GetString(191544) & dgToChkOut.RowCount & ")"
            tbpCheckedOut.Text = ResourceStrings.StringTable.GetString(191552) & dgCheckedOut.RowCount & ")"
            tbpRes.Text = ResourceStrings.StringTable.GetString(191560) & dgRes.RowCount & ")"
            If AppState.IsBookingEnabled Then
                tbpBooking.Visible = True
                tbpBooking.Text = ResourceStrings.StringTable.GetString(191568) & dgBooking.RowCount & ")"
            Else
                tbpBooking.Visible = False
            End If
            tbpChangeUnit.Text = ResourceStrings.StringTable.GetString(191576) & AppState.AppName & ResourceStrings.StringTable.GetString(191580) & dgChangeUnits.RowCount & ")"
            ' Callers that also call UpdateStatusHeading themselves, as LoadSettings and
            ' RefreshAllGrids do, run it twice.
            UpdateStatusHeading()

        Catch ex As Exception
            AppState.HandleError(_errorCaption & ResourceStrings.StringTable.GetString(191588), ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Called Function"

    Private Sub ConfirmNewDay(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Dim aoHeader As Collections.Generic.Dictionary(Of String, String) = Nothing
        Try

            ' Both dates are compared as formatted strings, not as dates. The order is right only
            ' when FormatDate puts the year first in fixed-width fields. An earlier date is
            ' refused only while AccessPastDatesRight is 0.
            If DateFormatting.FormatDate(CStr(calNewDay.Value), False, True, True) < DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) And AppState.AccessPastDatesRight = 0 Then
                ' Returns with nothing printed after warning with message 1029.
                zaldetiaMsgBox.Show(MessageCatalog.GetText(1029, ResourceStrings.StringTable.GetString(191592)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' Reports print only when the information row with index 40 holds 'Yes'. ReportDate
            ' must be set before PrintNewDayReports, which receives a new empty dictionary.
            If DatabaseModule.QueryHasRows("select * from information where Info_Index=40 and info_value='Yes'") Then
                aoHeader = New Collections.Generic.Dictionary(Of String, String)
                _chargeLoader.ReportDate = calNewDay.Value
                _chargeLoader.PrintNewDayReports(True, False, aoHeader)
            End If

        Catch ex As Exception
            AppState.HandleError(_errorCaption & ResourceStrings.StringTable.GetString(191600), ex.Message, "")
        Finally
            ' The dictionary exists only when printing began, so it is cleared only then, whether
            ' or not printing failed.
            If Not aoHeader Is Nothing Then
                aoHeader.Clear()
                aoHeader = Nothing
            End If
        End Try
    End Sub

#End Region

End Class
