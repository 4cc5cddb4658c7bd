' Lets the user pick a folder, run a database backup into it through AppState.RunDatabaseBackup,
' and see past backups listed in a grid. On load, the path box is filled from the saved location
' or the application data folder, and the history is drawn. The backup click checks the folder,
' runs the backup and reads its result code. It may then log a TransactionRecord3 row, refresh the
' grid, save the folder for the next load and show a message. Callers set the scheduled, silent,
' locked and prefix flags through the setters before the click, and these change which of those
' steps run.
Imports System.IO
Imports ZALDETIA.Libraries
Imports ELTETIX.Libraries
Imports System.Data.SqlClient

Public Class BackupForm
    Private msModule As String
    Private moBackupInfo As TransactionRecord3
    Private moCommonData As KeyValueStore
    Private msDirectory As String
    Private miCount As Integer
    ''' <summary>
    ''' When set, a logged backup uses the crash-log reference and the history grid is not
    ''' refreshed.
    ''' </summary>
    Private mbIsScheduled As Boolean
    ''' <summary>
    ''' Set only when the backup returns 0 or 2 and the form is not locked; otherwise it keeps its
    ''' previous value.
    ''' </summary>
    Private msLastBackupPath As String
    Private msBackupPrefix As String = ""
    ''' <summary>
    ''' Silent runs skip logging and saving the path. They also bypass the early return taken when
    ''' ShowParameters is on.
    ''' </summary>
    Private mbIsSilent As Boolean = False
    ''' <summary>
    ''' While locked, results 0 and 2 do no logging, path saving or messaging; the click just ends.
    ''' </summary>
    Private mbIsLocked As Boolean = False

#Region " Constants "
    ''' <summary>
    ''' Column indexes of the history grid; dgList_CellClick reads ADM_FILEPATH (3) to get a stored
    ''' backup path.
    ''' </summary>
    Private Const ADM_DIR As Integer = 0
    Private Const ADM_DB_BACKUPNAME As Integer = 1
    Private Const ADM_DB_BUSPROFILE As Integer = 2
    Private Const ADM_FILEPATH As Integer = 3
    Private Const ADM_BACKUP_DATE As Integer = 4
    Private Const ADM_COMPLETION_DATE As Integer = 5
#End Region

#Region " Public Declarations "

    Public Function GetIsScheduled() As Boolean
        Return mbIsScheduled
    End Function

    Public Sub SetIsScheduled(ByVal value As Boolean)
        mbIsScheduled = value
    End Sub

    Public Function GetLastBackupPath() As String
        Return msLastBackupPath
    End Function

    Public Sub SetBackupPrefix(ByVal value As String)
        msBackupPrefix = value
    End Sub

    Public Function GetIsSilent() As Boolean
        Return mbIsSilent
    End Function

    Public Sub SetIsSilent(ByVal value As Boolean)
        mbIsSilent = value
    End Sub

    Public Function GetIsLocked() As Boolean
        Return mbIsLocked
    End Function

    Public Sub SetIsLocked(ByVal value As Boolean)
        mbIsLocked = value
    End Sub

#End Region

#Region " Retrieve Backup information "
    ''' <summary>
    ''' FormatGrid fills dgList, then the header shows the row count followed by catalog text, so
    ''' four rows give "4" plus that text.
    ''' </summary>
    Private Sub DisplayBackupHistory()
        moBackupInfo.FormatGrid(dgList)
        hgHistory.ValuesSecondary.Heading = dgList.RowCount & MessageCatalog.GetMessage(105, Cons.COMP_FILES)
    End Sub
#End Region

#Region " Form Events "

    Private Sub DataBackAndRecovery_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Both objects are rebuilt on demand by OnBackupClick and AddBackup if they are Nothing.
    ''' </summary>
    Private Sub DataBackAndRecovery_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        moBackupInfo = Nothing
        moCommonData = Nothing
    End Sub

    Private Sub DataBackAndRecovery_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim sLocation As String
        Try
            Me.Icon = CType(My.Forms.TapeChartForm, Form).Icon
            Me.AllowFormChrome = AppState.allowFormChrome

            If Common.GetDPI(Me) > 96.0F Then 'higher resolution than 96 dpi(smaller than 100% scale)
                hgLocation.StateCommon.HeaderPrimary.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
            End If

            moBackupInfo = New TransactionRecord3
            moCommonData = New KeyValueStore

            sLocation = ""
            ' A stored location takes priority; an empty value falls back to the application data
            ' folder.
            sLocation = moCommonData.GetValue(ADMIN_COMMON_KEY).ToString()
            If sLocation <> "" Then
                txtPath.Text = sLocation
            Else
                txtPath.Text = AppState.AppDataFolder
            End If
            pbBackUp.Value = 0 'value of 100 is completed

            ' In license mode 256 the path cannot be edited or browsed, so the stored or default
            ' folder is used as is.
            If AppState.LicenseMode <> 256 Then
                txtPath.Enabled = True
                btnBrowse.Enabled = ButtonEnabled.True
            Else
                txtPath.Enabled = False
                btnBrowse.Enabled = ButtonEnabled.False
            End If

            Call DisplayBackupHistory()

        Catch ex As Exception
            AppState.HandleError(msModule & Cons.FORM_LOAD, ex.Message, "")
        End Try
    End Sub

    Public Sub OnBackupClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackup.Click
        Dim iBackup As Integer
        Dim sDirectory As String = ""
        Dim sError As String = ""
        Dim sBackupLocation As String = ""

        Try

            ' Stops before the backup only when the folder is missing, license mode is not 256,
            ' and either parameters are hidden or the run is silent. Because And does not
            ' short-circuit, all three parts are evaluated.
            If Not Directory.Exists(Trim(txtPath.Text)) And AppState.LicenseMode <> 256 And (Not AppSettings.ShowParameters Or GetIsSilent()) Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(144, MSG_STORAGE_LOCATION_NULL), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor

            sBackupLocation = Trim(txtPath.Text)

            ' sError is appended to the failure messages below; msBackupPrefix comes from
            ' SetBackupPrefix.
            iBackup = AppState.RunDatabaseBackup(sBackupLocation, msBackupPrefix, sError)

            ' With parameters shown and a non-silent run, the click returns right after the
            ' backup, with no logging or message of any kind.
            If AppSettings.ShowParameters And Not GetIsSilent() Then
                Exit Sub
            End If

            ' -1 shows the path-format message. 0 and 2 both log the backup, but 2 then shows the
            ' failure text with sError. 3 reports a backup already running. Any other code shows
            ' the general failure message.
            If iBackup = -1 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(143, BACKUP_PATH_FORMAT_MESSAGE) & Cons.DOUBLE_LINE & sError, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            ElseIf (iBackup = 0 Or iBackup = 2) Then 'do backup
                ' If locked, execution skips this block and reaches the final Exit Sub silently.
                If Not mbIsLocked Then
                    msLastBackupPath = sBackupLocation

                    If Not mbIsSilent Then
                        If Not mbIsScheduled Then
                            Call AddBackup(BACKUP_MESSAGE, sBackupLocation)
                            Call DisplayBackupHistory()
                        Else
                            Call AddBackup(BACKUP_MESSAGE_CRASHLOG, sBackupLocation)
                        End If
                    End If

                    ' Saving the folder here makes the next Load preset the path box with it.
                    If Not mbIsSilent Then
                        If moCommonData Is Nothing Then moCommonData = New KeyValueStore
                        moCommonData.SetValue(ADMIN_COMMON_KEY, Trim(txtPath.Text))
                    End If

                    If iBackup = 0 Then
                        ' The extra arguments give this success box its timer option with a value
                        ' of 5.
                        zaldetiaMsgBox.Show(MessageCatalog.GetMessage(142, BACKUP_SUCCESSFUL), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxTimerButton.NoDelete, 5)
                    Else
                        zaldetiaMsgBox.Show(FAILED_BACKUP & sError, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                    Exit Sub
                End If
            ElseIf iBackup = 3 Then
                zaldetiaMsgBox.Show(ONGOING_BACKUP, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            Else
                zaldetiaMsgBox.Show(FAIL_BACKUP_MESSAGE & sError, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            Exit Sub

        Catch ex As Exception
            AppState.HandleError(msModule & Cons.CLICK_BACKUP, ex.Message, "")
        Finally
            ' Runs on every Exit Sub inside the Try as well, so the wait cursor is always cleared.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Try
            If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtPath.Text = FolderBrowserDialog1.SelectedPath.ToString
            End If
        Catch ex As Exception
            AppState.HandleError(msModule & Cons.BROWSE, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills the shared moBackupInfo with the time, the reference name and the folder, then
    ''' SaveRecord persists it. The history grid only shows the new row after DisplayBackupHistory
    ''' runs again.
    ''' </summary>
    Private Sub AddBackup(ByVal sBackupName As String, ByVal sPath As String)
        Dim dtBackup As DateTime

        Try
            If moBackupInfo Is Nothing Then moBackupInfo = New TransactionRecord3

            With moBackupInfo
                ' With parameters shown, the stored time has AppState.ApplyTimeOffset applied to
                ' the current time; otherwise the plain local time is used.
                If AppSettings.ShowParameters Then
                    dtBackup = DateTime.Now
                    dtBackup = AppState.ApplyTimeOffset(dtBackup)
                    .RecordDate = CDate(dtBackup.ToString)
                Else
                    .RecordDate = CDate(System.DateTime.Now.ToString)
                End If
                .Reference = sBackupName

                ' In license mode 256, the stored description has DIR_COMPOSITE replaced by
                ' DIR_DOWN_DPU.
                If AppState.LicenseMode <> 256 Then
                    .Description = sPath
                Else
                    .Description = sPath.Replace(DIR_COMPOSITE, DIR_DOWN_DPU)
                End If

                .SaveRecord()
            End With

        Catch ex As SqlException
            AppState.HandleError(msModule & Cons.ADD_BACKUP, ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(msModule & Cons.ADD_BACKUP, ex.Message, "")
        End Try
    End Sub

    Private Sub dgList_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellClick
        Try
            ' Both guards avoid indexing SelectedRows when the grid is empty or nothing is
            ' selected.
            If dgList.RowCount = 0 Then Exit Sub
            If dgList.SelectedRows.Count = 0 Then Exit Sub
            ' The grid cell holds a full file path, so the folder is trimmed out of it below.
            txtPath.Text = dgList.SelectedRows(0).Cells(ADM_FILEPATH).Value.ToString

            If Trim(txtPath.Text) <> "" Then
                ' Cuts from the last backslash onward, e.g. "C:\Backups\db.bak" becomes
                ' "C:\Backups". A path with no backslash makes Remove throw, which the handler
                ' below reports.
                txtPath.Text = txtPath.Text.Remove(txtPath.Text.LastIndexOf("\"))
            End If
        Catch ex As Exception
            AppState.HandleError(msModule & Cons.WHILE_DG_CLICK, ex.Message, "")
        End Try
    End Sub
#End Region

End Class
