' LoadSettings fills the module's public fields, which other code reads as shared state, with
' defaults and then branches on the install type that HostContext.GetLicenseInfo() reports. Only
' the Server branch replaces the defaults with values that GetSettingValue finds in the license
' info's registry entries. The Node, ServerNode and ASIUID branches set only the activation and
' time-limit fields. The ASIEXP and ASIERR branches show an error and end the process.
' GetSettingValue returns a value only for Server or ServerNode installs, so the lookups elsewhere
' come back empty.
Option Strict Off
Option Explicit On

Imports System.Security.Permissions
Imports Microsoft.Win32
Imports App.Localization
Imports g

Module AppSettings

#Region "Variable Declarations"

    Public IsTimeLimited As Boolean
    ''' <summary>
    ''' Not reset at the start of LoadSettings, so the Server, ASIEXP and ASIERR branches leave
    ''' whatever value it already held.
    ''' </summary>
    Public DaysRemaining As Integer
    Public UserName As String
    Public CompanyName As String
    Public LicenseKey As String
    Public MaxUsers As Integer
    Public MaxRecords As Integer
    Public MinimumLevel As Integer
    Public DefaultLimit As Integer
    Public ProductCode As String
    Public ProductVersion As String
    Public SerialNumber As String
    Public SupportEmail As String
    Public SupportPhone As String
    Public WebSite As String
    Public IsActivated As Boolean
    Public AllowExport As Boolean
    Public AllowImport As Boolean
    Public AllowPrint As Boolean
    Public AllowEmail As Boolean
    Public AllowBackup As Boolean
    Public AllowSync As Boolean
    Public AllowArchive As Boolean
    Public AllowRemote As Boolean
    ''' <summary>
    ''' Becomes True only in the Server branch, when ServerList contains a specific substring.
    ''' </summary>
    Public ContainsMarker As Boolean = False
    ''' <summary>
    ''' Set when the module is initialized and set again by LoadSettings, so it has a value even
    ''' before LoadSettings runs.
    ''' </summary>
    Public ServerList As String = ProcessMemoryHelper.ResolveName(71080)
    Public IsReadOnly As Boolean = False
    Public IsDemo As Boolean = False

#End Region

    ''' <summary>
    ''' Every field except DaysRemaining is reset first, so calling this again discards earlier
    ''' results before the install-type branch applies its own values.
    ''' </summary>
    Public Sub LoadSettings()

        IsActivated = False
        IsTimeLimited = False
        MaxUsers = 301
        MaxRecords = 1001
        MinimumLevel = 1
        UserName = ProcessMemoryHelper.ResolveName(71084)
        CompanyName = ProcessMemoryHelper.ResolveName(71088)
        LicenseKey = ProcessMemoryHelper.ResolveName(71092)
        ProductCode = ProcessMemoryHelper.ResolveName(71096)
        ProductVersion = ProcessMemoryHelper.ResolveName(71100)
        SerialNumber = ProcessMemoryHelper.ResolveName(71104)
        SupportEmail = ProcessMemoryHelper.ResolveName(71108)
        SupportPhone = ProcessMemoryHelper.ResolveName(71112)
        WebSite = ProcessMemoryHelper.ResolveName(71116)
        AllowExport = True
        AllowImport = True
        AllowPrint = True
        AllowEmail = True
        AllowBackup = True
        AllowSync = True
        AllowArchive = True
        AllowRemote = True
        ContainsMarker = False
        ServerList = ProcessMemoryHelper.ResolveName(71120)
        IsReadOnly = False
        IsDemo = False

        'based on the RegCase determine what to look for in the registry
        Select Case HostContext.GetLicenseInfo().GetInstallType()

            '-------------------------
            'not on same machine
            '-------------------------
            Case ConfigValue.Node

                ' A Node install gets a fixed trial length instead of one computed from the
                ' license day counts.
                IsActivated = False
                IsTimeLimited = True

                DaysRemaining = 21

                '-------------------------
                'Get Reg Vars
                '-------------------------
            Case ConfigValue.Server

                ' Provisional only: the comparison a few lines below overwrites this with the
                ' stored setting.
                IsActivated = True
                '
                ProductCode = GetSettingValue(ProcessMemoryHelper.ResolveName(71124)).ToString
                ProductVersion = GetSettingValue(ProcessMemoryHelper.ResolveName(71128)).ToString
                SerialNumber = GetSettingValue(ProcessMemoryHelper.ResolveName(71132)).ToString
                SupportEmail = GetSettingValue(ProcessMemoryHelper.ResolveName(71136)).ToString
                SupportPhone = GetSettingValue(ProcessMemoryHelper.ResolveName(71140)).ToString
                WebSite = GetSettingValue(ProcessMemoryHelper.ResolveName(71144)).ToString
                ' Val parses leading numeric characters and yields 0 for text that does not start
                ' with a number, so a missing key gives 0. A value such as "25abc" gives 25, which
                ' CInt then turns into an Integer.
                MaxUsers = CInt(Val(GetSettingValue(ProcessMemoryHelper.ResolveName(71148)).ToString))
                MaxRecords = CInt(Val(GetSettingValue(ProcessMemoryHelper.ResolveName(71152)).ToString))
                MinimumLevel = CInt(Val(GetSettingValue(ProcessMemoryHelper.ResolveName(71156)).ToString))
                ' Each flag is True only when the stored text exactly matches the resolved
                ' comparison string; any other text, including a missing key, gives False.
                IsActivated = CBool(IIf(GetSettingValue(ProcessMemoryHelper.ResolveName(71160)).ToString = ProcessMemoryHelper.ResolveName(71164), True, False))
                AllowExport = CBool(IIf(GetSettingValue(ProcessMemoryHelper.ResolveName(71168)).ToString = ProcessMemoryHelper.ResolveName(71172), True, False))
                AllowImport = CBool(IIf(GetSettingValue(ProcessMemoryHelper.ResolveName(71176)).ToString = ProcessMemoryHelper.ResolveName(71180), True, False))
                AllowPrint = CBool(IIf(GetSettingValue(ProcessMemoryHelper.ResolveName(71184)).ToString = ProcessMemoryHelper.ResolveName(71188), True, False))
                AllowEmail = CBool(IIf(GetSettingValue(ProcessMemoryHelper.ResolveName(71192)).ToString = ProcessMemoryHelper.ResolveName(71196), True, False))
                AllowBackup = CBool(IIf(GetSettingValue(ProcessMemoryHelper.ResolveName(71200)).ToString = ProcessMemoryHelper.ResolveName(71204), True, False))
                AllowSync = CBool(IIf(GetSettingValue(ProcessMemoryHelper.ResolveName(71208)).ToString = ProcessMemoryHelper.ResolveName(71212), True, False))
                AllowArchive = CBool(IIf(GetSettingValue(ProcessMemoryHelper.ResolveName(71216)).ToString = ProcessMemoryHelper.ResolveName(71220), True, False))
                AllowRemote = CBool(IIf(GetSettingValue(ProcessMemoryHelper.ResolveName(71224)).ToString = ProcessMemoryHelper.ResolveName(71228), True, False))
                UserName = GetSettingValue(ProcessMemoryHelper.ResolveName(71232)).ToString
                CompanyName = GetSettingValue(ProcessMemoryHelper.ResolveName(71236)).ToString
                LicenseKey = GetSettingValue(ProcessMemoryHelper.ResolveName(71240)).ToString
                ServerList = GetSettingValue(ProcessMemoryHelper.ResolveName(71244)).ToString
                ' InStr returns a 1-based position, or 0 when the substring is absent, so a result
                ' above 0 means it is present.
                If InStr(ServerList, ProcessMemoryHelper.ResolveName(71248)) > 0 Then
                    ContainsMarker = True
                Else
                    ContainsMarker = False
                End If
                IsReadOnly = CBool(IIf(GetSettingValue(ProcessMemoryHelper.ResolveName(71252)).ToString = ProcessMemoryHelper.ResolveName(71256), True, False))
                IsDemo = CBool(IIf(GetSettingValue(ProcessMemoryHelper.ResolveName(71260)).ToString = ProcessMemoryHelper.ResolveName(71264), True, False))

                '-------------------------
                'Server and node on same machine
                '-------------------------
            Case ConfigValue.ServerNode

                IsActivated = False
                IsTimeLimited = True
                ' The +1 counts the current day, so with 30 total days and 10 elapsed this gives
                ' 21, and on the last day, when elapsed equals total, it gives 1.
                DaysRemaining = HostContext.GetLicenseInfo().GetTotalDays() - HostContext.GetLicenseInfo().GetElapsedDays() + 1

                '-------------------------
                'Web Case
                '-------------------------
            Case ConfigValue.ASIUID

                IsActivated = False
                IsTimeLimited = False
                ' A value of -1 means no day count applies, which matches IsTimeLimited being
                ' False here.
                DaysRemaining = -1

                '-------------------------
                'No license
                '-------------------------
            Case ConfigValue.ASIEXP
                ' End stops the process right after the message box closes, so the caller never
                ' gets control back.
                zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(71268), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End

                '-------------------------
                'Illegal Case
                '-------------------------
            Case ConfigValue.ASIERR
                zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(71272), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End

        End Select

    End Sub

    ''' <summary>
    ''' A linear scan of the license info's registry entries that returns the value of the first key
    ''' exactly equal to key. It returns an empty string when no key matches or the install type is
    ''' neither Server nor ServerNode.
    ''' </summary>
    Public Function GetSettingValue(ByVal key As String) As String

        Dim retVal As String = ""
        '-----------------------------------------------------------
        'Time to get the info out of the registry and reg table
        '-----------------------------------------------------------
        If HostContext.GetLicenseInfo().GetInstallType() = ConfigValue.Server Or HostContext.GetLicenseInfo().GetInstallType() = ConfigValue.ServerNode Then

            Dim x As Integer = 0
            'Loop through each object stored in the collection
            For x = 0 To HostContext.GetLicenseInfo().GetRegistryEntries().Count - 1
                'Compare the name of the current object with the Key searchString
                Dim keyName As String = HostContext.GetLicenseInfo().GetRegistryEntries().GetKey(x).ToString()

                ' This is an ordinary string equality test, so the key must match exactly.
                If keyName = key Then
                    'I get the value from the Key param
                    Dim keyValue As String = HostContext.GetLicenseInfo().GetRegistryEntries().GetByIndex(x).ToString()
                    retVal = keyValue
                    ' Stops at the first match, so if keys repeat, the earliest entry wins.
                    Exit For
                End If
            Next

        End If

        'Return the Answer
        Return retVal

    End Function

End Module
