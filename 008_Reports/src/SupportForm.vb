' Implements the support window, which shows contact details and launches support actions: a
' PIN-based update page, a chat or company link, a pre-filled support email, an update check and a
' silent backup followed by an upload. Every action reads values from AppState and AppSettings
' rather than from state kept on the form. When AppSettings.ShowParameters is set, the Load
' handler disables most of the links, and the PIN, update, chat, URL and email handlers return at
' once. The backup-upload link runs in a fixed order: connection check, access check, silent
' backup through BackupForm, then UploadBackup.
Imports ZALDETIA.Libraries.Utility
Imports ZALDETIA.Libraries.Folders
Imports ZALDETIA.Libraries
Imports System.IO
Imports zaldetiaMessageBox

Partial Public Class SupportForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Form Events"
    Public Sub New()
        Me.InitializeComponent()
    End Sub
    ''' <summary>
    ''' Prefix for the location names passed to AppState.HandleError. It is empty here, so the error
    ''' locations are just the routine names.
    ''' </summary>
    Dim mod_name As String = ""
    ''' <summary>
    ''' Validates the typed PIN and opens the update page with it. One special keyword launches
    ''' local programs instead.
    ''' </summary>
    Private Sub connect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblConnect.LinkClicked

        If AppSettings.ShowParameters Then Exit Sub
        ' The comparison trims the input and upper-cases it, so "license1" with surrounding spaces
        ' also matches. That path returns before the six-digit check runs.
        If Trim(txtPinNumber.Text).ToUpper = "LICENSE1" Then
            If File.Exists(AppState.DataDirectory & "\syscfgmnu.dll") Then
                Shell(AppState.DataDirectory & "\syscfgmnu.dll", AppWinStyle.MinimizedFocus)
            End If
            ' Pumps pending window messages between the two launches so the form keeps repainting.
            System.Windows.Forms.Application.DoEvents()

            System.Diagnostics.Process.Start("\bin\ASIERNI1.exe")
            System.Windows.Forms.Application.DoEvents()

            Exit Sub
        End If
        ' Rejects any input whose trimmed length is not 6 or that IsNumeric refuses. For example,
        ' "12345" fails on length, "12a456" fails on IsNumeric, and "123456" passes. Or evaluates
        ' both sides, which is harmless here.
        If Len(Trim(txtPinNumber.Text)) <> 6 Or Not (IsNumeric(Trim(txtPinNumber.Text))) Then
            ' The "v6" mode takes its text from MessageCatalog entries 865 and 866, with English
            ' fallbacks. Other modes build the text inline and substitute the application title
            ' for %TITLE%.
            If AppState.CurrentMode = "v6" Then
                zaldetiaMsgBox.Show(MessageCatalog.GetText(865, "Please enter a six digit PIN number.") & vbCrLf + vbCrLf + MessageCatalog.GetText(866, "This six digit number was given to you by a member of the Client Accounting team."), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                zaldetiaMsgBox.Show("Please enter a 6 digit PIN number" & vbCrLf + vbCrLf + "This 6 digit number was given to you by a member of the %TITLE% team.".Replace("%TITLE%", AppState.AppTitle), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Exit Sub
        End If
        ' The trimmed PIN is appended to the query string as it is, with no escaping; the
        ' six-digit check above limits what can reach it.
        System.Diagnostics.Process.Start("http://update.example/update/QWizard.php?PinNumber=" & Trim(txtPinNumber.Text))
    End Sub


    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Chooses the link target by mode, matching the label text set in supportForm_Load: "v6" gets
    ''' a remote-assistance page, the three v6 variants get the company URL, and every other mode
    ''' gets the update page.
    ''' </summary>
    Private Sub lblLiveChat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblLiveChat.Click
        If AppSettings.ShowParameters Then Exit Sub

        If AppState.CurrentMode = "v6" Then
            System.Diagnostics.Process.Start("http://www.logmeinrescue.com/customer/code/")
        ElseIf AppState.CurrentMode = "v6MR" Or AppState.CurrentMode = "v6VB6" Or AppState.CurrentMode = "v6R" Then
            System.Diagnostics.Process.Start(AppState.CompanyUrl)
        Else
            System.Diagnostics.Process.Start("http://update.example/update.asp")
        End If

    End Sub

    Private Sub lblURL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblURL.Click
        If AppSettings.ShowParameters Then Exit Sub
        System.Diagnostics.Process.Start(AppState.CompanyUrl)

    End Sub


    ''' <summary>
    ''' Fills the labels from AppState and hides or relabels controls by mode. Any exception goes to
    ''' HandleError, so the form still opens.
    ''' </summary>
    Private Sub supportForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' Reading My.Forms.TapeChartForm creates its default instance if none exists yet.
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            Me.hdrTitle.Text = AppState.AppTitle
            Me.lblPhone.Text = AppState.SupportPhone
            Me.lblFax.Text = AppState.Fax

            If AppState.CurrentMode = "v6" Then
                Me.lblLiveChat.Text = "LOG ME IN RESCUE"
            ElseIf AppState.CurrentMode = "v6MR" Or AppState.CurrentMode = "v6VB6" Or AppState.CurrentMode = "v6R" Then
                ' The v6MR, v6VB6 and v6R modes hide both the backup-upload and update links.
                Me.lnkAutoBackupUpload.Visible = False
                Me.lblUpdate.Visible = False
                Me.lblLiveChat.Text = AppState.CompanyUrl
            Else
                Me.lblLiveChat.Text = "LIVE CHAT"
            End If

            Me.lblEmail.Text = AppState.SupportEmail
            Me.lblURL.Text = AppState.CompanyUrl
            ' The title suffix checks ShowParameters first, then IsRegistered. A registered client
            ' therefore sees its ClientId only when parameters are not being shown.
            If AppSettings.ShowParameters Then
                Me.Text = Me.Text + " V6 - " + AppState.BranchName
            ElseIf AppSettings.IsRegistered Then
                Me.Text = Me.Text + " V6 - " + AppSettings.ClientId
            Else
                Me.Text = Me.Text + " V5 - "
            End If

            ' Disabling the controls matches the early exits in each click handler, so both the UI
            ' and the code block these actions.
            If AppSettings.ShowParameters Then
                Me.txtPinNumber.Enabled = False
                Me.lblConnect.Enabled = False
                Me.lblUpdate.Enabled = False
                Me.lblLiveChat.Enabled = False
                Me.lblEmail.Enabled = False
                Me.lblURL.Enabled = False

            End If
        Catch ex As Exception
            AppState.HandleError(mod_name & "Form_Load", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds a mailto URI addressed to the support email, with a plain-text body of version,
    ''' license, OS and contact details, and opens it in the default mail handler.
    ''' </summary>
    Private Sub lblEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblEmail.Click

        '--------------------------------------------------------------------------------
        'This section of code opens default email client with important information filled in for support request.
        Dim url As String
        Dim Description As String
        Dim ex As Exception
        If AppSettings.ShowParameters Then Exit Sub


        ' Each header value gets & "" so that Nothing becomes an empty string before
        ' Uri.EscapeDataString, which rejects null. The escaping keeps &, ? and spaces from
        ' breaking the query.
        url = "cc=" + Uri.EscapeDataString(AppState.headerText1 & "") _
                    + "&bcc=" + Uri.EscapeDataString(AppState.AddressLine2 & "") _
                    + "&subject=" + Uri.EscapeDataString(AppState.ArchiveFolder & "") _
                    + "&reply-to=" + Uri.EscapeDataString(AppState.Country & "")

        Description = ""
        Description = AppState.AppTitle + vbCrLf + AppState.FrontEndVersion + vbCrLf + Format(AppState.LastCheckTime, "Version: 0.000") + vbCrLf
        Description += "" + vbCrLf + "************************" + vbCrLf + "LICENSE INFORMATION" + vbCrLf + "************************" + vbCrLf
        Description = Description + AppState.AppTitle + " BACK END: " + AppState.BackEndVersion + vbCrLf
        Description += "EDITION: "
        Description = Description + AppState.AppTitle + " "
        ' Only LicenseMode values 64, 128 and 256 add an edition label; any other value leaves
        ' "EDITION:" followed by just the title.
        Select Case AppState.LicenseMode
            Case 64
                Description += "X4"
            Case 128
                Description += "X5"
            Case 256
                Description += "X6"
        End Select
        Description += vbCrLf + "" + vbCrLf + "************************" + vbCrLf + "COMPUTER INFORMATION" + vbCrLf + "************************" + vbCrLf
        Description = Description + "OS ............................. " + GetOsName() + vbCrLf
        Description += "" + vbCrLf + "************************" + vbCrLf + "CONTACT INFORMATION" + vbCrLf + "************************" + vbCrLf
        Description = Description + "COMPANY: " + AppState.headerText1 + vbCrLf
        Description = Description + "ADDRESS 1: " + AppState.AddressLine1 + vbCrLf
        Description = Description + "ADDRESS 2: " + AppState.AddressLine2 + vbCrLf
        Description = Description + "CITY: " + AppState.City + "  POSTAL CODE: " + AppState.PostalCode + vbCrLf
        Description = Description + "ARCHIVE FOLDER: " + AppState.ArchiveFolder + vbCrLf
        Description = Description + "COUNTRY: " + AppState.Country + vbCrLf
        Description = Description + "PHONE: " + AppState.Phone + vbCrLf
        Description = Description + "EMAIL: " + AppState.Email + vbCrLf
        Description = Description + "CULTURE: " + AppState.CultureName + vbCrLf
        Description += vbCrLf
        Try
            ' The whole body is escaped once, so the vbCrLf line breaks survive as %0D%0A.
            ' Failures from Process.Start, such as no registered mail handler, go to HandleError.
            System.Diagnostics.Process.Start("mailto:" + AppState.SupportEmail + "?" + url + "&body=" + Uri.EscapeDataString(Description))
        Catch ex
            AppState.HandleError(mod_name & "lblEmail_Click", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Maps Environment.OSVersion platform and major/minor numbers to a display name. For example,
    ''' Win32NT 6.1 gives "Windows 7", 5.1 gives "Windows XP", and a major of 10 falls to "Windows
    ''' NT Unknown".
    ''' </summary>
    Public Function GetOsName() As String
        Select Case Environment.OSVersion.Platform
            Case PlatformID.Win32S
                Return "Win32s"
            Case PlatformID.Win32Windows
                'Window 95, 98, ME
                Select Case System.Environment.OSVersion.Version.Minor
                    Case 0
                        Return "Windows 95"
                    Case 10
                        Return "Windows 98"
                    Case 90
                        Return "Windows Me"
                    Case Else
                        Return "Windows Unknown"
                End Select

            Case PlatformID.Win32NT
                ' NT Product
                Select Case System.Environment.OSVersion.Version.Major
                    Case 3
                        Return "Windows NT 3.51"
                    Case 4
                        Return "Windows NT 4.0"
                    Case 5
                        Select Case System.Environment.OSVersion.Version.Minor
                            Case 0
                                Return "Windows 2000"
                            Case 1
                                Return "Windows XP"
                            Case 2
                                Return "Windows Server 2003"
                            Case Else
                                Return "Windows NT Unknown"
                        End Select
                    Case 6
                        Select Case System.Environment.OSVersion.Version.Minor
                            Case 0
                                Return "Windows Vista"
                            Case 1
                                Return "Windows 7"
                            Case Else
                                Return "Windows Certain"
                        End Select

                    Case Else
                        Return "Windows NT Unknown"
                End Select
            Case PlatformID.WinCE
                Return "Windows CE"
            Case Else
                Return "Windows"
        End Select
    End Function

    ''' <summary>
    ''' Passes True to CheckForUpdates; the meaning of that flag lies in AppState.
    ''' </summary>
    Private Sub lblUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblUpdate.LinkClicked
        If AppSettings.ShowParameters Then Exit Sub
        AppState.CheckForUpdates(True)
    End Sub

    Private Sub lnkAutoBackupUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkAutoBackupUpload.LinkClicked
        ' Returns silently when there is no connection, before any access prompt appears.
        If Not (AppState.CheckInternetConnection()) Then Exit Sub

        Dim filterSite As String = ""
        'check if they can see this
        If Not My.Forms.AccessForm.VerifyAccess(filterSite) Then
            My.Forms.AccessForm = Nothing
            Exit Sub
        End If
        My.Forms.AccessForm = Nothing

        ' The link stays disabled while the backup runs, to block repeat clicks. The no-file and
        ' exception paths enable it again.
        Me.lnkAutoBackupUpload.Enabled = False

        ' LicenseMode 256 is refused before any backup work starts.
        If AppState.LicenseMode = 256 Then
            zaldetiaMsgBox.Show(MessageCatalog.GetText(868, "This feature is not currently available in X6"), AppState.AppTitle, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim CurBackupFile As String
        Try
            Me.Cursor = Cursors.WaitCursor
            CurBackupFile = AppState.AppDataFolder & "\backups"
            Dim f As BackupForm = My.Forms.BackupForm
            ' Silent mode is switched on only around OnBackupClick, so BackupForm runs its backup
            ' routine without its normal interaction and is restored afterwards.
            f.SetIsSilent(True)

            ' When a Transfer subfolder exists under the backups folder, it is passed as the
            ' backup prefix; otherwise BackupForm's own prefix is used.
            If Directory.Exists(CurBackupFile & "\Transfer") Then
                f.SetBackupPrefix(CurBackupFile & "\Transfer")
            End If
            f.txtPath.Text = Trim(CurBackupFile)
            ' Triggers the backup as if its button were pressed. The resulting path is read
            ' afterwards from GetLastBackupPath.
            f.OnBackupClick(sender, New EventArgs)
            f.SetIsSilent(False)

            CurBackupFile = f.GetLastBackupPath()
            f = Nothing

            My.Forms.BackupForm = Nothing
            ' An empty path or a file that does not exist both count as a failed backup. Because
            ' Or evaluates both sides, File.Exists also runs on the empty string and returns
            ' False.
            If CurBackupFile = "" Or (Not File.Exists(CurBackupFile)) Then
                Me.Cursor = Cursors.Default
                Me.lnkAutoBackupUpload.Enabled = True
                zaldetiaMsgBox.Show(MessageCatalog.GetText(869, "No Backup File was found"), AppState.AppTitle, MessageBoxIcon.Information)
                Exit Sub
            End If
            Me.Cursor = Cursors.Default
            UploadBackup(CurBackupFile)

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            Me.lnkAutoBackupUpload.Enabled = True
            AppState.HandleError(mod_name & "lnkAutoBackupUpload_Click", ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Sends the file through BackupUpload, labeled with the application title and a property name
    ''' built from address fields. The click handler does not pass CustomerID, so ClientID is empty
    ''' on that path.
    ''' </summary>
    Public Sub UploadBackup(ByVal myFileName As String, Optional ByVal CustomerID As String = "")
        Dim myBackupUpload As New BackupUpload
        Try
            Dim uploadUrl As String = "https://uploads.example/update/uploader.php"

            With myBackupUpload
                .ModuleName = "Backup Upload"
                .ApplicationTitle = AppState.AppTitle
                ' Joins the four fields with underscores. For example, the values A, B, C and D
                ' produce "A_B_C_D"; an empty field leaves adjacent underscores.
                .PropertyName = AppState.headerText1 + "_" + AppState.AddressLine2 + "_" + AppState.City + "_" + AppState.ArchiveFolder
                .ClientID = CustomerID
                .FileName = myFileName
                .uploadFile(uploadUrl)
            End With
            myBackupUpload = Nothing

        Catch ex As Exception
            ' Upload failures are reported under the location name "EmailAutoExport", not under
            ' this routine's name.
            AppState.HandleError(mod_name & "EmailAutoExport", ex.Message, "")

        End Try
        myBackupUpload = Nothing

    End Sub

#End Region
End Class
