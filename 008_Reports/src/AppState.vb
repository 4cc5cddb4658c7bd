' Holds the application's process-wide state as public module fields and runs the startup sequence
' that fills them. RunApplication calls LoadOemInformation, the regional format setup,
' LoadNetworkInformation and ConnectDatabase in that order, because each later step reads fields
' an earlier one set. CurrentMode and AppTitle drive message text and the data folder choice.
' LicenseMode and _platformType, read from the registry, decide whether the SQL service and the
' gateway listener are started. ConnectDatabase stores the SQL connection and the server details
' in shared fields and, when configured, an OLE DB connection to an Access file, while several
' failure paths show a message and end the process with End so later steps never run on
' half-filled state.
Imports System.Data.SqlClient
Imports System.Text
Imports ELTETIX.Libraries
Imports ZALDETIA.Libraries

Partial Module AppState

    ''' <summary>
    ''' Default only: LoadOemInformation overwrites it at startup. The exact text is compared in
    ''' RunApplication and ConnectDatabase to choose messages, the update prompt and the data
    ''' folder, so a change to the value has to be matched in every comparison.
    ''' </summary>
    Public CurrentMode As String = "AMERICAN DENTAL ASSOCIATION"
    ''' <summary>
    ''' These contact defaults are all replaced by OemInfo values in LoadOemInformation.
    ''' SupportPhone and SupportEmail are later substituted into the modified-installation message
    ''' shown by RunApplication.
    ''' </summary>
    Public CompanyName As String = "Example_Health_Partners" ' *** OEM company
    Public SalesPhone As String = "555-010-0001"
    Public SupportPhone As String = "555-010-0002"
    Public Fax As String = "555-010-0003"
    Public SalesEmail As String = "sales@vendor.example"
    Public SupportEmail As String = "help@oem.example"
    Public CompanyUrl As String = "http://www.oem.example"
    Public ProductUrl As String = "http://www.oem.example/online-registry.htm"
    Public SoftwareDeveloper As String = "Example Software Co." ' *** software developer
    ''' <summary>
    ''' Prepended to the method tag passed to HandleError, for example this prefix followed by
    ''' "appStartup()-&gt;", so a logged error names the routine that raised it.
    ''' </summary>
    Private _errorPrefix As String = "support.rk.bas->"

    Public InitStep As Integer = 0
    Public IsInitialized As Boolean = False
    Public IsRunning As Boolean = False
    Public IsCancelled As Boolean = False

    Public PlaceholderText As String = "HP WIA"
    Public LastMessage As String = ""
    Public StatusText As String = ""
    Public PendingMessage As String = ""
    Public ScanResultFolder As String = "DRARORIO"
    Public OutputFolder As String = "dbo"
    Public IsDebugMode As Boolean = False
    Public IsTraceEnabled As Boolean = False
    Public LastError As String = ""
    Public Const InitMode As String = "init"
    Public Const ProcMode As String = "proc"
    Public Const ErrMode As String = "err"
    Public Const ZaldetiaMode As String = "zaldetia"
    Public RetryCount As Integer = 0
    ''' <summary>
    ''' Plain defaults set when the module initializes; nothing in this file changes them.
    ''' </summary>
    Public ConnectTimeout As Integer = 5000
    Public MaxRetries As Integer = 3
    Public IsServerMode As Boolean
    Public ReadyState As Object = True
    ''' <summary>
    ''' Assigned by ConnectDatabase from DatabaseConnection.getSQLConnection and shared by the whole
    ''' application.
    ''' </summary>
    Public DbConnection As SqlConnection
    ''' <summary>
    ''' ConnectDatabase creates this command with no connection or text, so every caller has to
    ''' attach DbConnection and set the command text before executing it.
    ''' </summary>
    Public CurrentCommand As SqlCommand
    Public SqlAdapter As SqlDataAdapter
    Public ActiveReader As SqlDataReader
    Public ResultSet As System.Data.DataSet
    Public AppTitle As String
    Public DataDirectory As String
    Public AppDataFolder As String
    Public RegistryKeyPath As String
    Public ServerHost As String
    Public DatabaseUser As String = ""
    ''' <summary>
    ''' The initializer runs when the module is first used. After a successful connection
    ''' ConnectDatabase replaces it with the server name reported by DatabaseConnection.
    ''' </summary>
    Public ServerName As String = My.Computer.Name
    Public DatabaseName As String = ""
    ''' <summary>
    ''' Filled together with DatabaseName after connecting, and read again on the cloud-client path.
    ''' </summary>
    Public DatabaseNameAsipg As String = ""
    Public InstanceName As String = ""
    Public LocalIpAddress As String = ""
    Public DatabasePassword As String
    ''' <summary>
    ''' Database version reported by DatabaseConnection. The update prompt in ConnectDatabase places
    ''' it after FrontEndVersion.
    ''' </summary>
    Public BackEndVersion As String = ""
    Public FrontEndVersion As String
    Public LastCheckTime As Date
    Public CurrentUserName As String
    Public LicenseKey As String
    Public ActivationCode As String
    Public ShortDateFormat As String = ""
    Public ShortTimePattern As String = ""
    Public TimeDisplayFormat As String = ""
    Public AmountFormat As String = ""
    Public ReportHeader1 As String
    Public AddressLine1 As String
    Public AddressLine2 As String
    Public City As String
    Public ArchiveFolder As String
    Public PostalCode As String
    Public Country As String
    Public PhoneNumber As String
    Public Email As String
    Public CultureName As String
    Public SiteName As String = ""
    Public OleConnection As System.Data.OleDb.OleDbConnection
    Public OleAdapter As System.Data.OleDb.OleDbDataAdapter
    Public UserTable As DataTable
    Public SettingsTable As DataTable
    Public LookupTable As DataTable
    Public DatabaseFilePath As String
    Public IsDatabaseFileFound As Boolean = False
    Public IsOfflineMode As Boolean
    Public IsDemoMode As Boolean
    Public IsReadOnlyMode As Boolean
    Public IsMaintenanceMode As Boolean
    Public IsSetupMode As Boolean
    Public CurrentUser As String = ""
    Public ContactInfo As String = ""
    Public CurrentModule As String = ""
    Public CurrentForm As String
    Public StartTime As Date
    Public EndTime As Date
    Public DefaultCheckOutTime As Date
    Public LastBackupTime As Date
    Public ItemCount As Integer
    Public UserLevel As Integer
    Public IsAdmin As Boolean
    ''' <summary>
    ''' Defaults to 1 and is overwritten from the "CheckUpdate" registry value in
    ''' LoadNetworkInformation. RunApplication starts the gateway listener only when this is 1.
    ''' </summary>
    Private _platformType As Short = 1
    Public ScannerProfile As String = ""
    Public Const ListViewColumnWidthKey As String = "FD_LIST_VIEW_COLUMN_WINDTH"
    Public DateSeparator As String = ""
    Public ReportDateFormat As String = ""
    Public AllowFormChrome As Boolean = True
    Public LabelPrinter As String
    Public LabelCopies As Integer
    Public FileNameTemplate As String
    Public MaxFileSize As Integer
    Public DefaultPrinter As String
    Public PrintCopies As Integer
    Public DisplayMode As String
    Public DisplayWidth As Integer
    Public SortOrderName As String
    Public SortColumn As Integer
    Public FilterExpression As String
    Public FilterCount As Integer
    Public GroupField As String
    Public GroupLevel As Integer
    Public ThemeName As String
    ''' <summary>
    ''' Date.Today is evaluated once, when the module initializes, so the value does not move
    ''' forward if the process runs past midnight.
    ''' </summary>
    Public LastBusinessDate As Date = Date.Today
    Public BusinessDateText As String
    Public ReferenceDate As Date
    Public LastClosedDate As Date
    Public LastBackupDate As Date
    Public SelectedItem As String = ""
    Public ScanCount As Integer
    Public SkipCount As Integer
    Public FailCount As Integer
    Public IsPrintPreview As Boolean
    Public IsPrintSilent As Boolean
    Public IsPrinting As Boolean = False
    Public IsDirty As Boolean
    Public IsLocked As Boolean
    Public RowLimit As Integer
    Public IsGridVisible As Boolean
    Public RowHeight As Integer
    Public CardScannerFolder As String
    Public GuestImageFolder As String
    Public PictureFolder As String
    Public IsHeaderVisible As Boolean
    ''' <summary>
    ''' Stays False unless ConnectDatabase takes the cloud-client path with ShowParameters set,
    ''' where it copies the license flag from DatabaseConnection.
    ''' </summary>
    Public IsCrsLicensed As Boolean = False
    Public ConfigTable As DataTable
    Public IsConfigLoaded As Boolean
    Public ConfigFile As String
    Public IsNetworkSite As Boolean
    Public AutoFolioPrint As Integer
    Public CheckInFolio As Integer
    Public CheckOutFolio As Integer
    Public DefaultFolio As Integer
    Public DefaultCopies As Integer
    Public ShowCheckOutTime As Boolean
    Public ShowDeskClerk As Integer
    Public IsTrialActive As Boolean
    Public TrialDays As Integer
    Public ShowGuestSignature As Integer
    Public ShowFolioNumber As Integer
    Public WarningDays As Integer
    Public AlertThreshold As Integer
    Public PrintConfirmation As Integer
    Public ShowBusinessSource As Integer
    Public BookingCopies As Integer
    Public CurrentIndex As Integer = 0
    Public BookingPrintFolio As Integer = -1
    Public ConfirmationBookingLetter As Integer
    Public MailOnBookingAdd As Integer = 0
    Public BookingMailFolio As Integer = -1
    Public RowIndex As Integer = 0
    Public CancelBookingLetter As Integer
    Public PageSize As Integer
    Public BookingCancelCcAddress As String
    Public ReservationCancelCcAddress As String
    Public IsPageBreak As Boolean = False
    Public FirstIndex As Integer = 0
    Public CheckInMailFolio As Integer = -1
    Public PrintOnReservationAdd As Integer = 0
    Public ReservationPrintFolio As Integer = -1
    Public MailOnReservationAdd As Integer = 0
    Public ReservationMailFolio As Integer = -1
    Public WorkingYear As Integer
    ''' <summary>
    ''' Set from DatabaseConnection on the cloud-client path. Any value above 0 marks
    ''' AppSettings.HasCloudScanner as True.
    ''' </summary>
    Public CloudScannerType As Integer
    Public IsScannerRegistered As Boolean
    Public ScannerName As String
    Public ScannerModel As String = ""
    Public Const DefaultScale = 1
    Public ActiveRequestCount As Integer
    Public ReportName As String
    Public ReportType As String
    Public ReportHeaderText As String
    Public HighlightColor As System.Drawing.Color
    Public IsHighlightEnabled As Boolean
    Public IsZebraStriped As Boolean
    Public IsGridLinesVisible As Boolean
    Public IsRowSelectEnabled As Boolean
    Public IsMultiSelect As Boolean
    Public IsSortable As Boolean
    Public IsFilterable As Boolean
    Public IsExportEnabled As Boolean
    Public IsPrintEnabled As Boolean
    Public ExportFileName As String
    Public ImportFileName As String
    Public IsImportEnabled As Boolean
    Public IsAutoRefresh As Boolean
    Public MaxDiscountPercent As Double
    Public MaxDiscountAmount As Double
    Public IsPrinterReady As Boolean
    Public PrinterQueue As String
    Public CopyCount As Integer
    Public PaperWidth As Integer
    Public PaperHeight As Integer
    Public PaperSize As String
    Public OrientationName As String
    Public Margins As String
    Public FontFamily As String
    Public FontStyleName As String
    Public FontSize As String
    Public Const CodeC1 = "C1"
    Public Const CodeC2 = "C2"
    Public Const CodeC3 = "C3"
    Public Const CodeC5 = "C5"
    Public Const CodeC6 = "C6"
    Public Const CodeC7 = "C7"
    ''' <summary>
    ''' Declared without an instance, so it is Nothing until some code assigns a dictionary. The
    ''' same holds for LabelMap, IndexMap and NameMap.
    ''' </summary>
    Public CodeNames As Dictionary(Of Integer, String)
    Public Const DefaultDepth = 2
    Public SelectedCode As String
    Public LastCode As String
    Public CodeCount As Integer
    Public CodeRatio As Double
    Public CodeLevel As Integer
    Public IsCodeLocked As Boolean
    Public IsCodeActive As Boolean
    Public CodeDescription As String
    Public CodeComment As String
    Public CodeStatus As String
    Public CodeCategory As String
    Public CodeGroup As String
    Public IsCodeVisible As Boolean
    Public IsCodeValid As Boolean
    Public IsCodeDefault As Boolean
    Public CodeFlags As Short
    Public CodeSequence As Integer
    Public CodeSource As String
    Public IsCodeMapped As Boolean
    Public CodeWeight As Double
    Public IsCodeEnabled As Boolean
    Public CodeOffset As Integer
    Public IsCodeRequired As Boolean = False
    Public CodeLength As Integer
    Public IsCodeHidden As Boolean = False
    Public IsCodeSelected As Boolean
    Public IsCodeExpanded As Boolean
    Public CodeTitle As String
    Public CodeKey As String
    Public IsCodeChanged As Boolean = False
    Public CodeDataSet As System.Data.DataSet
    Public IsAutoNumber As Boolean = False
    Public IsAutoIncrement As Boolean
    Public SequenceStart As Integer
    Public SequenceStep As Integer = 1
    Public IsSequenceEnabled As Boolean = True
    Public IsSequenceReset As Boolean = False
    Public IsSequenceLocked As Boolean = False
    Public SequenceValue As Integer
    Public PrimaryFont As System.Drawing.Font
    Public SecondaryFont As System.Drawing.Font
    Public ExportFolder As String
    Public HasExportFolder As Boolean
    Public DisplayLabel As String = ""
    Public Precision As Integer
    Public GracePeriodDays As Integer
    Public OnlineReservation As Integer
    Public IsRightAligned As Boolean
    Public IsCentered As Boolean
    Public IsWrapped As Boolean = False
    Public LineSpacing As Integer
    Public IsBorderVisible As Boolean = False
    Public Const DecimalFormat As String = "0.0000"
    Public MinWidth As Integer
    Public AssignBadDebtRight As Integer
    Public NumberFormat As String = ""
    Public DateFormat As String = ""
    Public CheckInCcAddress As String = ""
    Public IsUtc As Boolean = False
    Public MinValue As Double
    Public MaxValue As Double
    Public MailOnCheckOut As Boolean = False
    Public CheckOutMailFolio As Integer = 0
    Public CheckInFolioCopies As Integer = 0
    Public CheckOutFolioCopies As Integer = 0
    Public InfoCount As Integer = 0
    Public IsVerbose As Boolean = False
    Public IsDebugLogging As Boolean = False
    Public LogLevel As Integer = 0
    Public IsLogEnabled As Boolean = False
    Public LabelMap As Dictionary(Of Integer, String)
    Public IndexMap As Dictionary(Of Integer, Integer)
    Public ShowPlanType As Boolean = False
    Public IsMapDirty As Boolean = False
    Public IsMapReadOnly As Boolean = False
    Public IsMapEditable As Boolean = True
    Public IsMapVisible As Boolean = False
    Public NameMap As System.Collections.Generic.Dictionary(Of Integer, String)
    Public MapFilePath As String = ""
    Public ViewCloseToArrivalRuleRight As Integer
    Public ViewCloseToDepartureRuleRight As Integer
    Public ViewSoldOutRuleRight As Integer
    Public ViewMinimumNightsRuleRight As Integer
    Public PageCount As Integer
    Public ViewExactNightsRuleRight As Integer
    Public ViewMinimumNightsStayThroughRuleRight As Integer
    Public ViewMaximumNightsStayThroughRuleRight As Integer
    Public AddGuestRight As Integer
    Public EditGuestRight As Integer
    Public WordCount As Integer
    Public MergeGuestsRight As Integer
    Public IndentLevel As Integer
    Public SplitFolioRight As Integer
    Public MarginRight As Integer
    Public IsHeaderRepeated As Boolean = True
    Public IsFooterRepeated As Boolean = True
    Public IsPageNumbered As Boolean = True
    Public IsCompact As Boolean = False
    Public IsBorderless As Boolean = False
    Public IsShadowed As Boolean = False
    Public ImageFolder As String = ""
    Public LogoImage As System.Drawing.Bitmap
    Public ScanImage As System.Drawing.Bitmap
    Public ErrorIcon As System.Drawing.Bitmap
    Public ToolbarIcons As System.Windows.Forms.ImageList
    Public IconFolder As String = ""
    Public IconIndex As Integer
    Public IconSize As Integer
    Public StatusMessage As String = ""
    Public GridFontSize As Integer
    Public GridFontStyle As Integer
    Public ProgressMaximum As Integer
    Public ProgressLabel As String
    Public IsProgressVisible As Boolean = False
    Public StatusBarText As String = ""
    Public IsToolbarVisible As Boolean
    Public IsStatusBarVisible As Boolean = False
    Public IsMenuVisible As Boolean = False
    Public IsSidebarVisible As Boolean = False
    Public AlertBackColor As System.Drawing.Color = Color.FromArgb(0, 254, 197, 234)
    Public AlertForeColor As System.Drawing.Color = Color.Red
    Public AlertMessage As String = ""
    Public AlertLevel As Short
    Public IsAlertShown As Boolean = False
    Public IsAlertAcknowledged As Boolean
    Public AlertTitle As String
    Public IsAlertSticky As Boolean
    Public AlertDuration As Integer
    Public AlertCounter As Integer = 0
    Public MessageTokenOne As String
    Public AppName As String
    Public ContactEmail As String
    Public InputBackColor As System.Drawing.Color = Color.FromArgb(218, 225, 235)
    Public ReadOnlyBackColor As System.Drawing.Color = Color.FromArgb(249, 248, 231)
    Public DisabledBackColor As System.Drawing.Color = Color.FromArgb(231, 231, 231)
    Public DisabledMessage As String
    Public ClientModuleId As Integer
    Public ClientCount As Integer = 0
    Public ClientIndex As Integer = 0
    Public Const NotApplicableText As String = "--N/A--"
    Public Const AllItemsText As String = "--ALL--"
    Public IsAllSelected As Boolean
    Public IsNoneSelected As Boolean
    Public OutputAmount01 As Double
    Public OutputAmount02 As Double
    Public OffsetX As Double
    Public OffsetY As Double
    Public Brightness As Double
    Public Opacity As Double
    Public Gamma As Double
    Public Contrast As Double
    Public Sharpness As Double
    Public Rotation As Double
    Public ScaleX As Double
    Public ScaleY As Double
    Public IsGrayscale As Boolean
    Public IsDespeckled As Boolean
    Public IsInverted As Boolean
    Public IsAutoRotate As Boolean
    Public IsCropped As Boolean
    Public PreviewText As String
    Public PreviewLength As Integer
    ''' <summary>
    ''' A VB array declared with upper bound 3 has four elements, indices 0 to 3.
    ''' </summary>
    Public ScanSettings(3) As Integer
    Public PendingItems As Microsoft.VisualBasic.Collection
    Public CompletedItems As Microsoft.VisualBasic.Collection
    Public BackColorPrimary As System.Drawing.Color
    Public BackColorSecondary As System.Drawing.Color
    Public BorderColor As System.Drawing.Color
    Public TextColor As System.Drawing.Color
    Public ColorHighlight As System.Drawing.Color
    ''' <summary>
    ''' Integer converted from the registry "CurrentVersion" string in LoadNetworkInformation.
    ''' ConnectDatabase starts the SQL service for 64 or 128, and RunApplication skips the gateway
    ''' listener for 64.
    ''' </summary>
    Public LicenseMode As Integer
    ''' <summary>
    ''' Milliseconds: the registry value is read as seconds and multiplied by 1000, so "30" gives
    ''' 30000.
    ''' </summary>
    Public NetworkTimeoutMs As Double
    Public VisibleColumns As Integer = 7
    Public IsColumnAutoSize As Boolean
    Public PollIntervalMs As Integer = 6000
    ''' <summary>
    ''' Upper bound 4, so five width slots, indices 0 to 4.
    ''' </summary>
    Public ColumnWidths(4) As Integer
    Public DeviceName As String = ""
    Public DevicePort As String = ""
    Public DeviceModel As String = ""
    Public DeviceSerial As String = ""
    Public DeviceFirmware As String = ""
    Public DeviceStatus As String = ""
    Public DeviceLocation As String
    Public IsDeviceOnline As Boolean
    Public IsDeviceCalibrated As Boolean
    Public IsDeviceBusy As Boolean
    Public ApiEndpoint As String = ""
    Public ApiAuthScheme As String = ""
    Public ApiToken As String
    Public ShiftId As Integer
    Public ApiBaseUrl As String
    Public ApiRetryCount As Integer
    Public CloudScanner As ReminderWindowController
    Public IsCloudEnabled As Boolean = False
    Public LastCloudSync As Date
    Public CloudUser As String = ""
    Public CloudAccount As String = ""
    Public IsCloudAuthenticated As Boolean = False
    Public CloudRegion As String = ""
    Public IsCloudReady As Boolean = False
    Public IsCloudOffline As Boolean = False
    Public ContactName As String = ""
    Public ContactPhone As String = ""
    Public ContactFaxNumber As String = ""
    Public ContactAddress As String = ""
    Public ContactCity As String = ""
    Public ContactState As String = ""
    Public ContactZip As String = ""
    Public ContactCountry As String = ""
    Public ContactPriority As Integer
    Public IsContactVerified As Boolean = False
    Public IsContactActive As Boolean
    Public IsContactPrimary As Boolean
    Public ContactList As Microsoft.VisualBasic.Collection
    Public ContactHistory As Microsoft.VisualBasic.Collection
    Public SearchPattern As String = ""
    Public IsSearchActive As Boolean = False
    Public ClickedColumn As Integer = -1
    Public SearchResultCount As Integer = 0
    Public SearchText As String = ""
    Public SearchDelayMs As Integer = 2000
    Public IsSearchCaseSensitive As Boolean = False
    Public IsSearchRegex As Boolean = False
    Public LockReservationRight As Integer
    Public SearchMaxResults As Integer = 15
    Public ReportTable As System.Data.DataTable
    Public SearchScope As String = ""
    Public BranchName As String = ""
    Public DefaultViewMode As Integer = 7
    Public IsViewLocked As Boolean = False
    Public ViewIndex As Integer
    Public ViewName As String
    Public ViewFilter As String
    Public Const DefaultZoomLevel = 3
    Public Const MinZoomLevel = 2
    Public Const MaxPixelWidth = 217
    Public TempFolder As String
    Public ArchiveFileName As String
    Public Const MaxDisplayLength = 91
    Public Const MinDisplayLength = 23
    Public ConfigValue01 As Integer
    Public RunNewDayRight As Integer
    Public ConfigValue03 As Integer
    Public SetAutoBackupRight As Integer
    Public MakeBackupRight As Integer
    Public RestoreBackupRight As Integer
    Public ConfigValue07 As Integer
    Public EditRateGridRight As Integer
    Public PrintGuestDataRight As Integer
    Public LockUnlockDayRight As Integer
    Public AccessPastDatesRight As Integer
    Public ViewAvailabilitySummaryRight As Integer
    Public CheckInGuestRight As Integer
    Public UndoTransactionRight As Integer
    Public RedoTransactionRight As Integer
    Public ViewAccountsRight As Integer
    Public ViewLateCheckOutsRight As Integer
    Public ConfigValue18 As Integer
    Public OpenNetLockRight As Integer
    Public ConfigValue20 As Integer
    Public ExemptOccupancyTaxRight As Integer
    Public ConfigValue22 As Integer
    Public EditRateRight As Integer
    Public EditPastRateRight As Integer
    Public ConfigValue25 As Integer
    Public EditDiscountRight As Integer
    Public DeleteDocumentRight As Integer
    Public DeleteVehicleRight As Integer
    Public DeleteSharedGuestRight As Integer
    Public ConfigValue30 As Integer
    Public ConfigValue31 As Integer
    Public ConfigValue32 As Integer
    Public ConfigValue33 As Integer
    Public ConfigValue34 As Integer
    Public ConfigValue35 As Integer
    Public ChangePlanTypeRight As Integer
    Public AddPaymentRight As Integer
    Public UpdatePaymentRight As Integer
    Public DeletePaymentRight As Integer
    Public AddBackDatedPaymentRight As Integer
    Public UpdateBackDatedPaymentRight As Integer
    Public DeleteBackDatedPaymentRight As Integer
    Public AddChargeRight As Integer
    Public UpdateChargeRight As Integer
    Public DeleteChargeRight As Integer
    Public AddBackDatedChargeRight As Integer
    Public UpdateBackDatedChargeRight As Integer
    Public DeleteBackDatedChargeRight As Integer
    Public ManageCommissionRight As Integer
    Public ReceiveBusinessSourcePaymentRight As Integer
    Public CreateInvoiceRight As Integer
    Public AddListEntryRight As Integer
    Public EditListEntryRight As Integer
    Public DeleteListEntryRight As Integer
    Public ConfigValue55 As Integer
    Public ConfigValue56 As Integer
    Public ConfigValue57 As Integer
    Public ConfigValue58 As Integer
    Public ConfigValue59 As Integer
    Public ConfigValue60 As Integer
    Public ConfigValue61 As Integer
    Public ConfigValue62 As Integer
    Public ConfigValue63 As Integer
    Public ConfigValue64 As Integer
    Public ConfigValue65 As Integer
    Public ConfigValue66 As Integer
    Public ConfigValue67 As Integer
    Public ConfigValue68 As Integer
    Public ConfigValue69 As Integer
    Public ConfigValue70 As Integer
    Public ConfigValue71 As Integer
    Public ConfigValue72 As Integer
    Public ConfigValue73 As Integer
    Public ConfigValue74 As Integer
    Public ConfigValue75 As Integer
    Public ConfigValue76 As Integer
    Public ConfigValue77 As Integer
    Public ConfigValue78 As Integer
    Public ConfigValue79 As Integer
    Public ConfigValue80 As Integer
    Public ConfigValue81 As Integer
    Public ConfigValue82 As Integer
    Public ConfigValue83 As Integer
    Public ConfigValue84 As Integer
    Public ConfigValue85 As Integer
    Public ConfigValue86 As Integer
    Public ConfigValue87 As Integer
    Public ConfigValue88 As Integer
    Public ConfigValue89 As Integer
    Public ConfigValue90 As Integer
    Public ConfigValue91 As Integer
    Public ConfigValue92 As Integer
    Public ConfigValue93 As Integer
    Public ConfigValue94 As Integer = 0
    ''' <summary>
    ''' These three maps are explicitly Nothing. They must be created before anything is added or
    ''' looked up, or the access throws NullReferenceException.
    ''' </summary>
    Public ConfigIndexMap As Dictionary(Of Integer, Integer) = Nothing
    Public ConfigLabelMap As Dictionary(Of Integer, String) = Nothing
    Public ConfigNameMap As Dictionary(Of Integer, String) = Nothing
    Public ConfigValue95 As Integer = 0
    Public ConfigValue96 As Integer = 0
    Public CanRead As Integer
    Public CanWrite As Integer
    Public AddBusinessSourceRight As Integer
    Public ConfigValue100 As Integer
    Public DeleteBusinessSourceRight As Integer
    Public Const MaxConfigItems = 44
    Public Const MinConfigItems = 14
    Public ConfigValue102 As Integer
    Public ConfigValue103 As Integer = 30
    Public ConfigValue104 As Integer = 30
    Public ConfigValue105 As Integer = 4
    Public ConfigValue106 As Integer = 4
    ''' <summary>
    ''' Win32 call that suspends drawing of the window whose handle is passed. Passing zero releases
    ''' the lock, and only one window can be locked at a time.
    ''' </summary>
    Public Declare Function LockWindowUpdate Lib "user32" Alias "LockWindowUpdate" (ByVal hwndLock As Long) As Long
    ''' <summary>
    ''' ANSI Win32 entry point that writes key=value into the named section of an INI-style file,
    ''' creating the file, section or key as needed.
    ''' </summary>
    Public Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Long
    ''' <summary>
    ''' ANSI Win32 entry point that copies the key's value, or lpDefault when the key is absent,
    ''' into the StringBuilder. It copies at most nSize characters including the terminator and
    ''' returns the count copied, so the builder's capacity must be at least nSize.
    ''' </summary>
    Public Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' Win32 call whose result has the high bit set while the given virtual key is held down at the
    ''' moment of the call.
    ''' </summary>
    Public Declare Function GetAsyncKeyState Lib "user32" Alias "GetAsyncKeyState" (ByVal vKey As Long) As Integer

    ''' <summary>
    ''' Startup entry point. The order matters: OEM data must exist before any message uses
    ''' AppTitle, and LoadNetworkInformation must set LicenseMode and _platformType before
    ''' ConnectDatabase and the listener check read them.
    ''' </summary>
    Public Sub RunApplication()
        ' Holds the name of the query passed to QueryHasRows.
        Dim str As String = ""
        Try
            'OEM Credentials
            LoadOemInformation()

            DateFormatting.InitRegionalFormats()

            ' Ends the process itself if the SQL Server registry key cannot be read, so
            ' ConnectDatabase is only reached with LicenseMode set.
            LoadNetworkInformation()


            ConnectDatabase()
            ' Example: CheckUpdate 1 with CurrentVersion 128 starts the listener, while
            ' CurrentVersion 64 or CheckUpdate 0 skips it. Both sides of And are evaluated, which
            ' is harmless here because both are plain comparisons.
            If _platformType = 1 And Not LicenseMode = 64 Then
                StartGatewayListener()
            End If

            str = "validate_OEM"
            ' Any row returned by this query is treated as a modified installation, and startup
            ' stops after the warning.
            If DatabaseModule.QueryHasRows(str) Then
                ' The default mode shows catalog texts 1135 and 1136 with built-in fallbacks.
                ' Every other mode fills a template with the support contacts loaded from OemInfo.
                If CurrentMode = "AMERICAN DENTAL ASSOCIATION" Then
                    ' The button the user picks is not read, so OK and Cancel both lead to End.
                    zaldetiaMsgBox.Show(MessageCatalog.GetText(1135, "This" & " " & " installation has been modified without your  written permission.    Please uninstall and then re-install this copy of the Image Display software using the distribution media provided by the Designated Support Vendor, " & " " & " Example Health Partners " & " call_555-010-0001.") & ControlChars.NewLine & MessageCatalog.GetText(1136, "Installation has been modified."), AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                Else
                    Dim vmtxt As String = ""
                    vmtxt = "This installation has been modified without your association.  Please contact Example Software Co. @ %%PHONE1%%  E-mail: %%PHONE2%%.  Installation has been modified."
                    ' The first placeholder receives SupportPhone and the second receives
                    ' SupportEmail, whatever the placeholder names suggest.
                    vmtxt = vmtxt.Replace("%%PHONE1%%", SupportPhone)
                    vmtxt = vmtxt.Replace("%%PHONE2%%", SupportEmail)
                    ' After this box closes, End terminates the process at once, so
                    ' LoadDateSettings never runs for a modified installation.
                    zaldetiaMsgBox.Show(vmtxt, AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                End If
                End
            End If
            ' Reached only when the validation query returned no rows.
            LoadDateSettings()

        Catch ex As Exception
            ' Reports exceptions raised by any startup step. Paths that call End stop the process
            ' before reaching this handler.
            HandleError(_errorPrefix & "appStartup()->", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Replaces every OEM contact and title field with the values from OemInfo, so the field
    ''' initializers above are only seen before this call.
    ''' </summary>
    Public Sub LoadOemInformation()
        Dim oeminfo As New OemInfo()

        ' CurrentMode now controls the branches in RunApplication and ConnectDatabase, so this
        ' must run before both.
        CurrentMode = oeminfo.OEMName()
        AppTitle = oeminfo.ApplicationTitle()
        CompanyName = oeminfo.CompanyName()
        SalesPhone = oeminfo.SalesPhone()
        SupportPhone = oeminfo.SupportPhone()
        Fax = oeminfo.Fax()

        SalesEmail = oeminfo.SalesEmail()
        SupportEmail = oeminfo.SupportEmail()
        CompanyUrl = oeminfo.CompanyURL()
        ProductUrl = oeminfo.ProductURL()

        SoftwareDeveloper = oeminfo.SoftwareDeveloper()

        ' Only drops the local reference; the strings already copied into the module fields
        ' remain.
        oeminfo = Nothing
    End Sub

    ''' <summary>
    ''' Reads SQL Server registry values that set LicenseMode, NetworkTimeoutMs and _platformType,
    ''' then records the local IP address.
    ''' </summary>
    Public Sub LoadNetworkInformation()
        Dim reg As Microsoft.Win32.RegistryKey
        Dim rg As Network

        ' Stored in the shared RegistryKeyPath field as well as used here.
        RegistryKeyPath = "SOFTWARE\Microsoft\MSSQL.1\MSSQLServer\CurrentVersion"
        Try
            ' Opened read-only under HKEY_LOCAL_MACHINE. OpenSubKey returns Nothing for a missing
            ' key, which makes the next line throw and land in the Catch.
            reg = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(RegistryKeyPath, False)
            ' The registry string is converted to Integer. A non-numeric value throws here and
            ' also ends up in the Catch.
            LicenseMode = reg.GetValue("CurrentVersion").ToString
            NetworkTimeoutMs = Val(reg.GetValue("CurrentVersionDate")) * 1000
        Catch ex As Exception
            ' Any failure while reading these values shows the install message and ends the
            ' process.
            MsgBox("Please install Microsoft SQL Server 2008 Express Server.", MsgBoxStyle.Critical, AppTitle)
            End
        End Try

        ' Outside the Try, so an exception here goes up to RunApplication's handler instead of
        ' ending the process. Val returns a Double, which is narrowed to Short.
        _platformType = Val(reg.GetValue("CheckUpdate"))
        reg.Close()
        reg = Nothing

        rg = New Network()
        ' Takes the address from the Network helper and keeps it in the shared LocalIpAddress
        ' field.
        LocalIpAddress = rg.LocalIP()
        rg = Nothing
    End Sub

    ''' <summary>
    ''' Picks and creates the shared data folder, optionally starts the SQL service, and opens the
    ''' SQL connection through DatabaseConnection, copying its server details into module fields. It
    ''' ends the process on a connection error or a version mismatch, then optionally prepares an
    ''' Access OLE DB connection.
    ''' </summary>
    Public Sub ConnectDatabase()
        Dim objConnect As DatabaseConnection
        Dim objCommon As Common
        Dim oledbstr As String

        Dim keyStore As KeyValueStore

        Try
            ' The image help folder is always beside the executable, whatever the mode.
            DataDirectory = My.Application.Info.DirectoryPath & "\help\image"

            ' The mode picks the folder under the common application data path. "CDX" and "CDN"
            ' share one folder, "HLTQ" has its own, and every other mode, including the default,
            ' uses the third.
            If CurrentMode = "CDX" Or CurrentMode = "CDN" Then
                AppDataFolder = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\WELSANEX"
            ElseIf CurrentMode = "HLTQ" Then
                AppDataFolder = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\IDHAILTQ"
            Else
                AppDataFolder = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\IDDEMO"
            End If

            ' Created on first run so later code can write into the folder.
            If Not IO.Directory.Exists(AppDataFolder) Then
                IO.Directory.CreateDirectory(AppDataFolder)
            End If

            Try
                ' The service is started before getSQLConnection is called, and never for cloud
                ' clients.
                If LicenseMode = 128 Or LicenseMode = 64 Then 'no version installed
                    If Not AppSettings.IsCloudClient Then
                        objCommon = New Common
                        objCommon.StartSQLService()

                    End If
                End If
                objConnect = New DatabaseConnection()
                ' The cloud flags, client id, license value and application name are all assigned
                ' before getSQLConnection runs.
                With objConnect
                    .IsCloudClient = AppSettings.IsCloudClient
                    .CloudClientId = BranchName
                    .License_OnlineReservation = AppSettings.LicenseOnlineReservation
                    .ApplicationName = "PRITALOR"
                    DbConnection = .getSQLConnection()
                    ' A positive ErrorCode is treated as a failed connection: the message is shown
                    ' and the process ends.
                    If .ErrorCode > 0 Then
                        MsgBox(.ErrorMessage, MsgBoxStyle.Information, AppTitle)
                        objConnect = Nothing
                        End
                    Else
                        ' These values are copied only after a successful connection, so
                        ' ServerName keeps the computer name until this point.
                        DatabasePassword = .DatabasePassword()
                        InstanceName = .InstanceName()
                        BackEndVersion = .DatabaseVersion()

                        ServerName = .ServerName()
                        DatabaseName = .DatabaseName()
                        DatabaseNameAsipg = .DatabaseName_ASIPG()
                        DatabaseUser = .DatabaseUserName()
                        ' Both flags are required. The database names are read again after the
                        ' license fields are copied, so the shared names match the cloud client's
                        ' settings.
                        If AppSettings.IsCloudClient And AppSettings.ShowParameters Then
                            AppSettings.LicenseOnlineReservation = .License_OnlineReservation
                            AppSettings.IsCrsLicense = .IsCRSLicense
                            IsCrsLicensed = AppSettings.IsCrsLicense
                            DatabaseName = .DatabaseName()
                            DatabaseNameAsipg = .DatabaseName_ASIPG()

                            CloudScannerType = .getCloudScannerType
                            ' Example: a scanner type of 2 sets HasCloudScanner to True, while 0
                            ' or a negative value sets it to False.
                            If CloudScannerType > 0 Then
                                AppSettings.HasCloudScanner = True
                            Else
                                AppSettings.HasCloudScanner = False
                            End If


                        End If
                        ' A version mismatch always ends the process. The update prompt appears
                        ' only in the default mode when ShowParameters is off; every other case
                        ' gets a plain notice.
                        If .IsVersionCompatibilityProblem() Then
                            Dim strUpdate As String = ""
                            If CurrentMode = "AMERICAN DENTAL ASSOCIATION" And Not AppSettings.ShowParameters Then
                                strUpdate = "The file database structure has changed and needs updated."
                                strUpdate = strUpdate & "" & FrontEndVersion & ""
                                strUpdate = strUpdate & "" & BackEndVersion & ""
                                strUpdate += ControlChars.NewLine & "Do you wish to execute the update process now?"
                                ' Only a Yes answer runs CheckForUpdates(True). The connection is
                                ' still closed and the process still ends once it returns.
                                If zaldetiaMsgBox.Show(strUpdate, AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                                    CheckForUpdates(True)
                                End If
                            Else
                                zaldetiaMsgBox.Show("The software version you have is not compatible with the database structure." & " " & "You have to use the latest software version for this installation.".Replace("%%PHONE2%%", AppTitle), AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            End If
                            ' Closes the connection before End, so the database session is
                            ' released on this exit path.
                            CloseConnectionAndExit()
                            End
                        End If
                    End If

                End With
            Catch ex As Exception
                ' Any exception thrown while building or querying the connection ends the process
                ' after this message.
                MsgBox("Cannot connect to SQL Server.", MsgBoxStyle.Critical, AppTitle)
                objConnect = Nothing
                End
            Finally
                ' Clears the reference on every path that reaches Finally, including a normal
                ' completion.
                objConnect = Nothing
            End Try
            ' Created empty; the connection and command text are the caller's job.
            CurrentCommand = New System.Data.SqlClient.SqlCommand


            ' The Access file path comes from the key-value store entry "MS_ACC". An empty entry
            ' skips this whole block, leaving OleConnection unassigned.
            If AppSettings.UseAccessDatabase Then
                keyStore = New KeyValueStore

                DatabaseFilePath = keyStore.GetValue("MS_ACC")

                keyStore = Nothing

                If Not DatabaseFilePath = "" Then

                    ' IIf evaluates both branches and returns Object, which is converted back to
                    ' Boolean here.
                    IsDatabaseFileFound = IIf(System.IO.File.Exists(DatabaseFilePath), True, False)
                    If IsDatabaseFileFound Then
                        ' Builds a Jet OLE DB 4.0 connection string. Constructing the connection
                        ' does not open it, so a bad file only fails when a caller opens it.
                        oledbstr = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source=" & DatabaseFilePath & ""
                        OleConnection = New System.Data.OleDb.OleDbConnection(oledbstr)
                    Else
                        ' A missing file shows a notice chosen by mode. "IDHAILTQ" and "ASID"
                        ' share one text, while the default mode and all others use catalog text
                        ' 1139. Startup then continues without an OLE DB connection.
                        If CurrentMode = "AMERICAN DENTAL ASSOCIATION" Then
                            ' Passing My.Forms.TapeChartForm as the owner creates its default instance
                            ' if one does not exist yet.
                            MessageBox.Show(My.Forms.TapeChartForm, MessageCatalog.GetText(1139, "Could not find Access Database. Will try to open via SQL"), AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        ElseIf CurrentMode = "IDHAILTQ" Then
                            MessageBox.Show(My.Forms.TapeChartForm, "Image database was not migrated to SQL", AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        ElseIf CurrentMode = "ASID" Then
                            MessageBox.Show(My.Forms.TapeChartForm, "Image database was not migrated to SQL", AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Else
                            MessageBox.Show(My.Forms.TapeChartForm, MessageCatalog.GetText(1139, "Could not find Access Database. Will try to open via SQL"), AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' Catches failures in folder creation or Access setup. It passes the exception source
            ' and the full ToString text to HandleError and does not itself call End, so
            ' RunApplication carries on afterwards.
            HandleError(_errorPrefix & "connectDatabase()->" & ex.Source, ex.ToString, "")
        End Try
    End Sub

End Module
