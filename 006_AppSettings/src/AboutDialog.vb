' Builds the application's version string when the dialog loads, shows it, and then hands control
' to GlobalState.RunApplication.
Imports App.Localization

Public NotInheritable Class AboutDialog

    <System.Diagnostics.DebuggerNonUserCode()> _
    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region " Win Form Event "

    Private Sub zaldetiaAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Joins Major, MajorRevision, Minor and MinorRevision with separators from
        ' ProcessMemoryHelper.ResolveName, formatting the last part with a resolved format string,
        ' and stores the result in GlobalState before RunApplication runs.
        GlobalState.VersionText = _
                My.Application.Info.Version.Major() & ProcessMemoryHelper.ResolveName(58408) & _
                CInt(My.Application.Info.Version.MajorRevision()) & ProcessMemoryHelper.ResolveName(58412) & _
                My.Application.Info.Version.Minor() & ProcessMemoryHelper.ResolveName(58416) & _
                Format(My.Application.Info.Version.MinorRevision(), ProcessMemoryHelper.ResolveName(58420))

        Version.Text = ResourceHelper.GetLocalizedString(966, ProcessMemoryHelper.ResolveName(58424)) & GlobalState.VersionText

        ' Bring form to the forefront
        Me.Show()

        ' Called last, once the form is visible.
        GlobalState.RunApplication()

    End Sub

#End Region

End Class
