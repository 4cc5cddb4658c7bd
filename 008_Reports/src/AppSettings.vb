''' <summary>
''' Holds process-wide licence state, owner details, limits and feature switches as public module
''' fields, and LoadSettings fills them from the host's licence information. LoadSettings first
''' resets its main fields to defaults, then branches on the licence status. A licensed copy reads
''' each value through GetConfigValue, other statuses adjust only the registration, expiry and
''' edition fields, and a tampered-clock or invalid status ends the process. GetConfigValue looks up
''' one named parameter in the licence's parameter list and yields an empty string outside Licensed
''' or Trial status. A copy left unregistered is shown the registration form before LoadSettings
''' returns.
''' </summary>
Module AppSettings
    ''' <summary>
    ''' True only after LoadSettings sees a NotActivated or Trial status; the reset at the top sets
    ''' it False, and Expired sets it False again.
    ''' </summary>
    Public ShowExpiry As Boolean
    ''' <summary>
    ''' Not reset at the start of LoadSettings, so a Licensed status keeps whatever value it held
    ''' before, which is zero on the first call.
    ''' </summary>
    Public RemainingDays As Integer
    Public LicenseKey As String
    Public LicenseOwner As String
    Public LicenseEmail As String
    ''' <summary>
    ''' RecordLimit, TrialLimit and UserLimit start at 301, 1001 and 1 on each LoadSettings call. A
    ''' licensed copy replaces them with Val of its parameters, so a missing or non-numeric
    ''' parameter gives 0.
    ''' </summary>
    Public RecordLimit As Integer
    Public TrialLimit As Integer
    Public UserLimit As Integer
    Public ExtraLimit As Integer
    Public CompanyName As String
    Public CompanyAddress1 As String
    Public CompanyAddress2 As String
    Public CompanyCity As String
    Public CompanyPhone As String
    Public CompanyFax As String
    ''' <summary>
    ''' Decides whether LoadSettings ends by opening the registration form.
    ''' </summary>
    Public IsRegistered As Boolean
    ''' <summary>
    ''' The eight feature switches are reset to True on each load. Only a licensed copy can turn
    ''' them off, each one True just when its parameter equals its expected string.
    ''' </summary>
    Public Feature1Enabled As Boolean
    Public Feature2Enabled As Boolean
    Public Feature3Enabled As Boolean
    Public Feature4Enabled As Boolean
    Public Feature5Enabled As Boolean
    Public Feature6Enabled As Boolean
    Public Feature7Enabled As Boolean
    Public Feature8Enabled As Boolean
    Public HasEditionOption As Boolean = False
    ' Licence-given options and owner details that LoadSettings does not fill: an unlicensed
    ' copy keeps them at these defaults.
    Public ProductId As String = ""
    Public RegisteredName As String = ""
    Public RegisteredType As String = ""
    Public RegisteredAddressLine2 As String = ""
    Public RegisteredCity As String = ""
    Public RegisteredPostalCode As String = ""
    Public RegisteredArchiveFolder As String = ""
    Public Hotel1 As String = ""
    Public Hotel2 As String = ""
    Public Hotel3 As String = ""
    Public Hotel4 As String = ""
    Public ClientId As String = ""
    Public DatabaseType As String = ""
    Public DatabaseVersion As Integer
    Public MainVersion As String = ""
    Public MaxSystemDate As String = ""
    Public EndAuditDate As String = ""
    Public FeatureFlags As String = ""
    Public EngineFlags As String = ""
    Public CrsEngineFlags As String = ""
    Public EnabledOptions As String = ""
    Public strbit1 As String = ""
    Public abes As String = ""
    Public GatewayOption As String = ""
    Public DefaultCountry As String = ""
    Public HomeCountry As String = ""
    Public SwipeDefaultCountry As String = ""
    Public CountryCanada As String = ""
    Public UnknownCity As String = ""
    Public abew As Boolean
    Public bNewFormat As Boolean
    Public UseExternalScanner As Boolean
    Public CrsEnabled As Boolean
    Public CrsCodeAllowInvRule As Boolean
    Public HasCrsLicense As Boolean
    Public IsCrsLicense As Boolean
    Public LicenseOnlineReservation As Boolean
    Public AutomatedMode As Boolean
    Public IsCloudClient As Boolean
    Public HasCloudScanner As Boolean
    Public UseAccessDatabase As Boolean
    Public CalendarDateWithTime As Boolean
    Public IsEnabledAutoTime As Boolean
    Public TimeOffsetEnabled As Boolean
    Public UseBranchFolders As Boolean
    Public UseBranchPhotoFolders As Boolean
    Public UseBranchDatabase As Boolean
    Public ExportToExcel As Boolean
    Public ExportDisabled As Boolean
    Public rpt2file As Boolean
    Public IsPasswordProtected As Boolean
    Public AllowOffline As Boolean
    Public AllowDemo As Boolean
    Public AllowBatch As Boolean
    Public AllowHighlight As Boolean
    Public AllowCloudScanner As Boolean
    Public AllowConfigFile As Boolean
    Public IsDatabaseInitialized As Boolean
    Public IsScannerAllowed As Boolean
    Public IsSignPadAllowed As Boolean
    Public RegisterOnline As Boolean
    Public ShowDetails As Boolean
    Public IsDemoAccount As Boolean
    Public IsWizardAuthorized As Boolean
    Public IsLiteMode As Boolean
    Public IsKeyboxEnabled As Boolean
    ''' <summary>
    ''' These initial EditionCode and EditionNote values are overwritten with other string-table
    ''' entries whenever LoadSettings runs.
    ''' </summary>
    Public EditionCode As String = Resources2.StringTable.GetString2(234800)
    Public ShowParameters As Boolean = False
    Public ShowAdvanced As Boolean = False
    Public EditionNote As String = Resources2.StringTable.GetString2(234804)
    Public CheckOnStartup As Boolean = True

    ''' <summary>
    ''' Must run before other code reads these fields. Each call resets the fields it owns, so
    ''' calling it again after the licence status changes rebuilds them, apart from RemainingDays.
    ''' </summary>
    Public Sub LoadSettings()

        IsRegistered = False
        ShowExpiry = False
        RecordLimit = 301
        TrialLimit = 1001
        UserLimit = 1
        LicenseKey = Resources2.StringTable.GetString2(234808)
        LicenseOwner = Resources2.StringTable.GetString2(234812)
        LicenseEmail = Resources2.StringTable.GetString2(234816)
        CompanyName = Resources2.StringTable.GetString2(234820)
        CompanyAddress1 = Resources2.StringTable.GetString2(234824)
        CompanyAddress2 = Resources2.StringTable.GetString2(234828)
        CompanyCity = Resources2.StringTable.GetString2(234832)
        CompanyPhone = Resources2.StringTable.GetString2(234836)
        CompanyFax = Resources2.StringTable.GetString2(234840)
        Feature1Enabled = True
        Feature2Enabled = True
        Feature3Enabled = True
        Feature4Enabled = True
        Feature5Enabled = True
        Feature6Enabled = True
        Feature7Enabled = True
        Feature8Enabled = True
        HasEditionOption = False
        EditionCode = Resources2.StringTable.GetString2(234844)
        EditionNote = Resources2.StringTable.GetString2(234848)
        ShowParameters = False
        ShowAdvanced = False

        ' GetLicenseInfo is called afresh here and in GetConfigValue, so each read sees the host's
        ' current status. A status matching no case keeps the defaults set above.
        Select Case Host.HostService.GetLicenseInfo().Status
            Case Host.LicenseDetails.NotActivated
                IsRegistered = False
                ShowExpiry = True
                RemainingDays = 21
            Case Host.LicenseDetails.Licensed
                IsRegistered = True
                ' Text values come straight from the licence parameters, and a missing name yields
                ' an empty string through GetConfigValue.
                CompanyName = GetConfigValue(Resources2.StringTable.GetString2(234852)).ToString
                CompanyAddress1 = GetConfigValue(Resources2.StringTable.GetString2(234856)).ToString
                CompanyAddress2 = GetConfigValue(Resources2.StringTable.GetString2(234860)).ToString
                CompanyCity = GetConfigValue(Resources2.StringTable.GetString2(234864)).ToString
                CompanyPhone = GetConfigValue(Resources2.StringTable.GetString2(234868)).ToString
                CompanyFax = GetConfigValue(Resources2.StringTable.GetString2(234872)).ToString
                ' Val reads leading digits only, so "12abc" gives 12 and an empty or non-numeric
                ' value gives 0.
                RecordLimit = Val(GetConfigValue(Resources2.StringTable.GetString2(234876)).ToString)
                TrialLimit = Val(GetConfigValue(Resources2.StringTable.GetString2(234880)).ToString)
                UserLimit = Val(GetConfigValue(Resources2.StringTable.GetString2(234884)).ToString)

                ' Replaces the True set above, so even a Licensed status counts as registered only
                ' when this parameter equals the expected string. If it doesn't, the registration
                ' form still opens at the end.
                IsRegistered = IIf(GetConfigValue(Resources2.StringTable.GetString2(234888)).ToString = Resources2.StringTable.GetString2(234892), True, False)
                Feature1Enabled = IIf(GetConfigValue(Resources2.StringTable.GetString2(234896)).ToString = Resources2.StringTable.GetString2(234900), True, False)
                Feature2Enabled = IIf(GetConfigValue(Resources2.StringTable.GetString2(234904)).ToString = Resources2.StringTable.GetString2(234908), True, False)
                Feature3Enabled = IIf(GetConfigValue(Resources2.StringTable.GetString2(234912)).ToString = Resources2.StringTable.GetString2(234916), True, False)
                Feature4Enabled = IIf(GetConfigValue(Resources2.StringTable.GetString2(234920)).ToString = Resources2.StringTable.GetString2(234924), True, False)
                Feature5Enabled = IIf(GetConfigValue(Resources2.StringTable.GetString2(234928)).ToString = Resources2.StringTable.GetString2(234932), True, False)
                Feature6Enabled = IIf(GetConfigValue(Resources2.StringTable.GetString2(234936)).ToString = Resources2.StringTable.GetString2(234940), True, False)
                Feature7Enabled = IIf(GetConfigValue(Resources2.StringTable.GetString2(234944)).ToString = Resources2.StringTable.GetString2(234948), True, False)
                Feature8Enabled = IIf(GetConfigValue(Resources2.StringTable.GetString2(234952)).ToString = Resources2.StringTable.GetString2(234956), True, False)
                LicenseKey = GetConfigValue(Resources2.StringTable.GetString2(234960)).ToString
                LicenseOwner = GetConfigValue(Resources2.StringTable.GetString2(234964)).ToString
                LicenseEmail = GetConfigValue(Resources2.StringTable.GetString2(234968)).ToString
                EditionCode = GetConfigValue(Resources2.StringTable.GetString2(234972)).ToString
                ' InStr returns the 1-based position of the substring, or 0 when it is absent. Any
                ' occurrence anywhere in the edition code therefore enables the option.
                If InStr(EditionCode, Resources2.StringTable.GetString2(234976)) > 0 Then
                    HasEditionOption = True
                Else
                    HasEditionOption = False
                End If
                ' A licensed copy always gets this fixed note rather than one from its parameters.
                EditionNote = Resources2.StringTable.GetString2(234980)
                ShowParameters = IIf(GetConfigValue(Resources2.StringTable.GetString2(234984)).ToString = Resources2.StringTable.GetString2(234988), True, False)
                ShowAdvanced = IIf(GetConfigValue(Resources2.StringTable.GetString2(234992)).ToString = Resources2.StringTable.GetString2(234996), True, False)
            Case Host.LicenseDetails.Trial
                IsRegistered = False
                ShowExpiry = True
                HasEditionOption = False
                EditionCode = Resources2.StringTable.GetString2(235000)
                ' Counts the current day as remaining. With TrialDays 30 and DaysUsed 30 this
                ' gives 1, and with DaysUsed 31 it gives 0.
                RemainingDays = Host.HostService.GetLicenseInfo().TrialDays - Host.HostService.GetLicenseInfo().DaysUsed + 1
            Case Host.LicenseDetails.Expired
                IsRegistered = False
                ShowExpiry = False
                ' -1 keeps an expired licence apart from a trial whose count has reached 0 or
                ' more.
                RemainingDays = -1
            Case Host.LicenseDetails.ClockTampered
                ' The reply to this OK/Cancel box is ignored, because the End that follows stops
                ' the process whichever button is pressed and never returns to the caller.
                zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(235004), AppState.AppTitle, MessageBoxButtons.OKCancel, CType(4, MessageBoxIcon))
                End
            Case Host.LicenseDetails.Invalid
                ' As with a tampered clock, an invalid licence ends the process after the message.
                zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(235008), AppState.AppTitle, MessageBoxButtons.OKCancel, CType(4, MessageBoxIcon))
                End
        End Select
        If IsRegistered = False Then
            ' Shown modally, so LoadSettings does not return until the registration form closes.
            ' The fields are not reloaded afterwards.
            My.Forms.RegistrationForm.ShowDialog()
            ' Clearing the My.Forms default instance makes a later access create a fresh
            ' registration form instead of reusing the closed one.
            My.Forms.RegistrationForm = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Does a linear search of the licence parameters by key and returns the first match's value as
    ''' text. The result stays empty when the status is neither Licensed nor Trial, or when no key
    ''' matches.
    ''' </summary>
    Public Function GetConfigValue(ByVal key As String) As String
        Dim cm As String = ""
        ' Or evaluates both sides here, so GetLicenseInfo is called twice. Parameters are read
        ' only for these two statuses.
        If Host.HostService.GetLicenseInfo().Status = Host.LicenseDetails.Licensed Or Host.HostService.GetLicenseInfo().Status = Host.LicenseDetails.Trial Then
            Dim index As Integer
            ' Count, GetKey and GetByIndex are fetched through GetLicenseInfo on every pass. Index
            ' runs from 0 to Count-1, so an empty list skips the loop.
            For index = 0 To Host.HostService.GetLicenseInfo().Parameters().Count - 1
                Dim lf As String = Host.HostService.GetLicenseInfo().Parameters().GetKey(index).ToString
                If lf = key Then
                    Dim dp As String = Host.HostService.GetLicenseInfo().Parameters().GetByIndex(index).ToString
                    cm = dp
                    ' Exit For keeps the first matching key if the list repeats one.
                    Exit For
                End If
            Next
        End If
        Return cm
    End Function

End Module
