' Shows the About box, filling its title, optional OEM background image and labels from
' GlobalState values joined with text from ResourceHelper.GetLocalizedString and
' ProcessMemoryHelper.ResolveName when the form loads. The form raises itself each time it is
' activated and closes when OK is clicked.
Imports App.Localization

Public NotInheritable Class AboutForm

    Private Sub AboutForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Runs on every activation, so the box is pulled to the front again whenever it regains
        ' focus.
        Me.BringToFront()
    End Sub

    Private Sub AboutForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Set the title of the form.
        Dim ApplicationTitle As String
        ' The string returned by ResolveName is used as the format pattern, and MessageTitle fills
        ' its {0} placeholder.
        ApplicationTitle = String.Format(ProcessMemoryHelper.ResolveName(20168), GlobalState.MessageTitle)

        Me.Text = ApplicationTitle

        ' Initialize all of the text displayed on the About Box.

        Dim ClientLogo As Bitmap
        ' Only OEM codes "2", "23" and "20" load an embedded logo; any other code keeps the
        ' background set in the designer.
        If GlobalState.OemName = "1" Then
        ElseIf GlobalState.OemName = "2" Or GlobalState.OemName = "23" Or GlobalState.OemName = "20" Then
            ' Builds the resource name from the OEM code, e.g. "2" gives "GALVIREL.logo2.jpg"; if
            ' that resource is absent the stream is Nothing and the Bitmap constructor throws.
            ClientLogo = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("GALVIREL.logo" + GlobalState.OemName + ".jpg"))
            BackgroundImage = ClientLogo
        End If

        Me.lblProductName.Text = GlobalState.ApplicationTitle
        Me.lblCompanyName.Text = GlobalState.CompanyName
        ' Each label pairs a localized caption with a GlobalState value appended after it.
        Me.lblProductName.Text = GlobalState.ApplicationTitle + Chr(32) + GlobalState.VersionText
        Me.lblDatabaseVersion.Text = ResourceHelper.GetLocalizedString(508, ProcessMemoryHelper.ResolveName(20200)) + GlobalState.DatabaseVersion ' Database Version: 
        Me.lblCompiledDate.Text = ResourceHelper.GetLocalizedString(509, ProcessMemoryHelper.ResolveName(20204)) + CStr(GlobalState.BuildDate)

        Me.lblOperationMode.Text = ResourceHelper.GetLocalizedString(510, ProcessMemoryHelper.ResolveName(20208))

        If GlobalState.DatabaseServiceType = 64 Then
            Me.lblOperationMode.Text = lblOperationMode.Text & ResourceHelper.GetLocalizedString(511, ProcessMemoryHelper.ResolveName(20212))
        ElseIf GlobalState.DatabaseServiceType = 128 Then
            Me.lblOperationMode.Text = lblOperationMode.Text & ResourceHelper.GetLocalizedString(512, ProcessMemoryHelper.ResolveName(20216))
        ElseIf GlobalState.DatabaseServiceType = 256 Then
            ' For type 256 the server name sits between two localized fragments, which surround it
            ' in the operation mode text.
            Me.lblOperationMode.Text = lblOperationMode.Text & ResourceHelper.GetLocalizedString(513, ProcessMemoryHelper.ResolveName(20220)) + GlobalState.ServerName + ResourceHelper.GetLocalizedString(514, ProcessMemoryHelper.ResolveName(20224))
        End If

        Me.lblPropertyName.Text = GlobalState.LicenseType

        Me.lblPropertyCity.Text = GlobalState.LicenseCount

        Me.lblCopyRight.Text = My.Application.Info.Copyright & "(c) 2015-2021"

        ' The description joins localized fragments and ResolveName strings in alternating order,
        ' so this order sets the finished text.
        Me.lblDescription.Text = ResourceHelper.GetLocalizedString(516, ProcessMemoryHelper.ResolveName(20232)) + ProcessMemoryHelper.ResolveName(20236) + ResourceHelper.GetLocalizedString(517, ProcessMemoryHelper.ResolveName(20240)) + ProcessMemoryHelper.ResolveName(20244) + ResourceHelper.GetLocalizedString(518, ProcessMemoryHelper.ResolveName(20248)) + ProcessMemoryHelper.ResolveName(20252) + ResourceHelper.GetLocalizedString(519, ProcessMemoryHelper.ResolveName(20256)) + ProcessMemoryHelper.ResolveName(20260) + ResourceHelper.GetLocalizedString(520, ProcessMemoryHelper.ResolveName(20264)) + ProcessMemoryHelper.ResolveName(20268) + ResourceHelper.GetLocalizedString(521, ProcessMemoryHelper.ResolveName(20272))
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.Close()
    End Sub

End Class
