' Shows support contact details and turns clicks on them into external launches: running a program
' or address for a PIN entry, opening a chat or company address, or composing a support message.
' The Load handler fills the labels from GlobalState and chooses the chat label text by OemName,
' and lblLiveChat_Click makes its own OemName test to choose what to open. Every link handler
' returns at once while AppSettings.IsReadOnly is set. All fixed texts come from
' ProcessMemoryHelper.ResolveName, and GetWindowsVersionName supplies the system line of the
' message body.
Imports ELTETIX.Libraries
Imports ComponentFactory.Krypton.Toolkit
Imports System.Environment
Imports System.IO
Imports App.Localization

Public Class ContactSupportForm

    Private Sub lblConnect_LinkClicked(sender As System.Object, e As System.EventArgs) Handles lblConnect.LinkClicked
        If AppSettings.IsReadOnly Then Exit Sub
        ' The trimmed PIN text has three outcomes. A case-insensitive match with one resolved name
        ' runs a helper and starts a fixed target. Text that is not six characters or not numeric
        ' gets a warning. Anything else is started as a PIN address.
        If Trim$(txtPinNumber.Text).ToUpper = ProcessMemoryHelper.ResolveName(60480) Then
            ' The helper is run only when the checked file exists under CustomizeReportPath. Shell
            ' does not wait, so the next launch follows while the helper is still starting.
            If File.Exists(GlobalState.CustomizeReportPath & ProcessMemoryHelper.ResolveName(60484)) Then Shell(GlobalState.CustomizeReportPath & ProcessMemoryHelper.ResolveName(60488), AppWinStyle.MinimizedFocus)
            ' DoEvents lets the form process pending messages between the two launches.
            System.Windows.Forms.Application.DoEvents()
            Process.Start(ProcessMemoryHelper.ResolveName(60492))
            System.Windows.Forms.Application.DoEvents()
        ElseIf Not Len(Trim$(txtPinNumber.Text)) = 6 Or Not IsNumeric(Trim$(txtPinNumber.Text)) Then
            ' The warning text depends on OemName. The generic text puts ApplicationTitle in place
            ' of a resolved placeholder.
            If GlobalState.OemName = ProcessMemoryHelper.ResolveName(60496) Then
                zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(60500), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(60504) & ProcessMemoryHelper.ResolveName(60508).Replace(ProcessMemoryHelper.ResolveName(60512), GlobalState.ApplicationTitle), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Else

            ' This is reached only for six-character numeric text such as "123456", which is
            ' appended unchanged to the resolved prefix.
            Process.Start(ProcessMemoryHelper.ResolveName(60516) & Trim$(txtPinNumber.Text))
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Close()
    End Sub

    Private Sub lblLiveChat_Click(sender As System.Object, e As System.EventArgs) Handles lblLiveChat.Click
        If AppSettings.IsReadOnly Then Exit Sub
        ' There are three OemName groups. One name opens a fixed target, three names open
        ' CompanyUrl, and every other name opens a second fixed target.
        If GlobalState.OemName = ProcessMemoryHelper.ResolveName(60520) Then
            Process.Start(ProcessMemoryHelper.ResolveName(60524))
        ElseIf GlobalState.OemName = ProcessMemoryHelper.ResolveName(60528) Or GlobalState.OemName = ProcessMemoryHelper.ResolveName(60532) Or GlobalState.OemName = ProcessMemoryHelper.ResolveName(60536) Then
            Process.Start(GlobalState.CompanyUrl)
        Else
            Process.Start(ProcessMemoryHelper.ResolveName(60540))
        End If
    End Sub

    Private Sub lblURL_Click(sender As System.Object, e As System.EventArgs) Handles lblURL.Click
        If AppSettings.IsReadOnly Then Exit Sub
        Process.Start(GlobalState.CompanyUrl)
    End Sub

    ''' <summary>
    ''' The dialog is brought to the front every time it is activated.
    ''' </summary>
    Private Sub dCallForHelp_Activated(sender As System.Object, e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub dCallForHelp_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        ' The icon is taken from FloorPlanForm's default instance, which My.Forms creates if it
        ' does not exist yet.
        Me.Icon = My.Forms.FloorPlanForm.Icon
        ' Form chrome is allowed only once GlobalState.IsInitialized is true.
        Me.AllowFormChrome = GlobalState.IsInitialized

        ' 96 DPI is 100% scaling. At higher values, such as 120 or 144, the header content padding
        ' is replaced to keep the title fitting.
        If (Common.GetDPI(Me) > 96) Then
            hdrTitle.StateCommon.Content.Padding = New Padding(-1, -2, -1, -2)
        End If

        hdrTitle.Text = GlobalState.ApplicationTitle

        lblPhone.Text = GlobalState.SupportPhone
        lblFax.Text = GlobalState.FaxNumber
        ' This label text is chosen by OemName groups, in the same shape as the click handler's
        ' choice.
        If GlobalState.OemName = ProcessMemoryHelper.ResolveName(60544) Then
            lblLiveChat.Text = ProcessMemoryHelper.ResolveName(60548)
        ElseIf GlobalState.OemName = ProcessMemoryHelper.ResolveName(60552) Or GlobalState.OemName = ProcessMemoryHelper.ResolveName(60556) Or GlobalState.OemName = ProcessMemoryHelper.ResolveName(60560) Then
            lblLiveChat.Text = GlobalState.CompanyUrl
        Else
            lblLiveChat.Text = ProcessMemoryHelper.ResolveName(60564)
        End If

        lblEmail.Text = GlobalState.SupportEmail
        lblURL.Text = GlobalState.CompanyUrl

        ' The title gets a suffix only when ProductCode is non-empty and differs from two resolved
        ' values. In read-only mode the suffix shows CloudClientId instead of ProductCode.
        If Not AppSettings.ProductCode = ProcessMemoryHelper.ResolveName(60568) And Not AppSettings.ProductCode = ProcessMemoryHelper.ResolveName(60572) And Not AppSettings.ProductCode = "" Then
            If AppSettings.IsReadOnly Then
                Me.Text &= ProcessMemoryHelper.ResolveName(60576) & GlobalState.CloudClientId
            Else
                Me.Text &= ProcessMemoryHelper.ResolveName(60580) & AppSettings.ProductCode
            End If
        End If
    End Sub

    Private Sub lblEmail_Click(sender As System.Object, e As System.EventArgs) Handles lblEmail.Click
        If AppSettings.IsReadOnly Then Exit Sub

        ' The subject text combines LicenseType and LicenseCount between resolved labels.
        Dim sHelpEmailText As String = ProcessMemoryHelper.ResolveName(60584) & GlobalState.LicenseType & ProcessMemoryHelper.ResolveName(60588) & GlobalState.LicenseCount
        Dim sMailToBody As String = ""

        ' The body is built in a fixed order: version and build date, database version, database
        ' service, then the Windows name. Format applies a resolved pattern to BuildDate.
        sMailToBody = GlobalState.MessageTitle & ProcessMemoryHelper.ResolveName(60592) & GlobalState.VersionText & ProcessMemoryHelper.ResolveName(60596) & Format(GlobalState.BuildDate, ProcessMemoryHelper.ResolveName(60600)) & ProcessMemoryHelper.ResolveName(60604)
        sMailToBody &= ProcessMemoryHelper.ResolveName(60608)
        sMailToBody &= GlobalState.MessageTitle & ProcessMemoryHelper.ResolveName(60612) & GlobalState.DatabaseVersion & ProcessMemoryHelper.ResolveName(60616)
        sMailToBody &= ProcessMemoryHelper.ResolveName(60620)
        sMailToBody &= GlobalState.MessageTitle & ProcessMemoryHelper.ResolveName(60624)
        ' Only 64, 128 and 256 add a service line. Any other DatabaseServiceType adds nothing
        ' between the surrounding resolved texts.
        Select Case GlobalState.DatabaseServiceType
            Case 64
                sMailToBody &= ProcessMemoryHelper.ResolveName(60628)
            Case 128
                sMailToBody &= ProcessMemoryHelper.ResolveName(60632)
            Case 256
                sMailToBody &= ProcessMemoryHelper.ResolveName(60636)
        End Select
        sMailToBody &= ProcessMemoryHelper.ResolveName(60640)
        sMailToBody &= ProcessMemoryHelper.ResolveName(60644) & GetWindowsVersionName() & ProcessMemoryHelper.ResolveName(60648)

        sMailToBody &= ProcessMemoryHelper.ResolveName(60652)
        Try
            ' The prefix, SupportEmail, subject and body go to Process.Start as one string. If the
            ' launch fails, the exception message is logged and nothing is raised.
            Process.Start(ProcessMemoryHelper.ResolveName(60656) & GlobalState.SupportEmail & ProcessMemoryHelper.ResolveName(60660) & sHelpEmailText & ProcessMemoryHelper.ResolveName(60664) & sMailToBody)
        Catch ex As Exception
            GlobalState.LogError(ProcessMemoryHelper.ResolveName(60668), ex.Message, "")
        End Try

    End Sub


    ''' <summary>
    ''' Maps Environment.OSVersion to a name, first by Platform and then by Version.Major and Minor.
    ''' An unlisted Minor falls to its group's default. For example, Win32NT 6.1 returns the Minor 1
    ''' text, 6.2 returns the Major 6 default, and Major 10 returns the Case Else text.
    ''' </summary>
    Public Function GetWindowsVersionName() As String
        Select Case OSVersion.Platform
            Case PlatformID.Win32S
                Return ProcessMemoryHelper.ResolveName(60672)
            Case PlatformID.Win32Windows
                ' Win32Windows tests only Minor 0, 10 and 90. Any other Minor returns the text
                ' after this Select.
                Select Case OSVersion.Version.Minor
                    Case 0
                        Return ProcessMemoryHelper.ResolveName(60676)
                    Case 10
                        Return ProcessMemoryHelper.ResolveName(60680)
                    Case 90
                        Return ProcessMemoryHelper.ResolveName(60684)
                End Select
                Return ProcessMemoryHelper.ResolveName(60688)
            Case PlatformID.Win32NT
                Select Case OSVersion.Version.Major
                    Case 3
                        Return ProcessMemoryHelper.ResolveName(60692)
                    Case 4
                        Return ProcessMemoryHelper.ResolveName(60696)
                    Case 5
                        Select Case OSVersion.Version.Minor
                            Case 0
                                Return ProcessMemoryHelper.ResolveName(60700)
                            Case 1
                                Return ProcessMemoryHelper.ResolveName(60704)
                            Case 2
                                Return ProcessMemoryHelper.ResolveName(60708)
                        End Select
                        Return ProcessMemoryHelper.ResolveName(60712)
                    Case 6
                        Select Case OSVersion.Version.Minor
                            Case 0
                                Return ProcessMemoryHelper.ResolveName(60716)
                            Case 1
                                Return ProcessMemoryHelper.ResolveName(60720)
                        End Select
                        Return ProcessMemoryHelper.ResolveName(60724)
                    Case Else
                        Return ProcessMemoryHelper.ResolveName(60728)
                End Select

            ' WinCE and any platform not listed above each return their own fixed text.
            Case PlatformID.WinCE
                Return ProcessMemoryHelper.ResolveName(60732)
            Case Else
                Return ProcessMemoryHelper.ResolveName(60736)
        End Select
    End Function

End Class
