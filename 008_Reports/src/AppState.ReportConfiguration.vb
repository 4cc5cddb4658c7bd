' Loads startup settings into AppState's module-level fields and prepares folders, fonts, images
' and cached lookup tables. LoadReportConfiguration opens the registry key read-only and resets a
' long list of fields to built-in values. It then reads option rows through the shared
' DbConnection, where each row's name selects which field it sets. After that loop it reads code
' names and contact details, applies registry folders and licence limits, and calls further
' loaders, RunDailyTotalsProcedure and ApplyPaletteColors. Only one reader is open at a time on
' the shared connection. A failure stops every later step, leaving fields as far as they were set.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text.RegularExpressions
Imports ELTETIX.Libraries.Enumerations
Imports Resources2


Partial Friend Module AppState


#Region " Subroutines "

    ''' <summary>
    ''' Loads all startup settings in a fixed order: built-in defaults, then database option rows,
    ''' then registry values, then licence limits. Each later step can override the earlier ones.
    ''' </summary>
    Public Sub LoadReportConfiguration()
        ' This variable is reused for each query text built in this method.
        Dim strSql As String = ""
        ' One command variable and one reader variable serve the sequential queries. The command
        ' is reused for the first two queries and replaced for the contact query, and the Finally
        ' block releases whichever is current.
        Dim rsLoadINI As SqlCommand = Nothing
        Dim rdLoadINI As SqlDataReader = Nothing
        Dim osRegistry As Microsoft.Win32.RegistryKey = Nothing

        Try

            ' One of two fixed commands runs first, chosen by AppSettings.ShowParameters. If it
            ' throws, none of the later settings are loaded.
            If AppSettings.ShowParameters Then
                DatabaseModule.ExecuteCommand(StringTable.GetString2(225584))
            Else
                DatabaseModule.ExecuteCommand(StringTable.GetString2(225588))
            End If

            ' The key is opened read-only. If it does not exist, OpenSubKey returns Nothing, the
            ' first GetValue call throws, and the general handler reports it.
            osRegistry = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(RegistryKeyPath, False)

            ' LoadCustomerInfo runs before headerText1 is read for the title texts below.
            LoadCustomerInfo()

            ' The replacement is used only when the pattern matches exactly once. Zero or several
            ' matches leave the header text unchanged.
            Dim objMatchCollection As MatchCollection = Regex.Matches(headerText1, StringTable.GetString2(225592))
            If objMatchCollection.Count = 1 Then
                My.Forms.TapeChartForm.TextExtra = Replace(headerText1, StringTable.GetString2(225596), StringTable.GetString2(225600))
            Else
                My.Forms.TapeChartForm.TextExtra = headerText1
            End If
            ' The label text is padded with two spaces on each side before the replacement, so the
            ' replacement also sees the padding.
            My.Forms.TapeChartForm.lblCompanyName.Text = Replace(Space(2) + headerText1 + Space(2), StringTable.GetString2(225604), StringTable.GetString2(225608))

            ' Regional formats are set up before RunDailyTotalsProcedure, which formats its dates
            ' through DateFormatting.
            DateFormatting.InitRegionalFormats()

            ' This is the default value. The registry check below can replace it with a folder
            ' path.
            LicenseKey = DataDirectory & StringTable.GetString2(225612)

            Dim strActualPath As String = ""
            Dim objDI As DirectoryInfo
            Dim objFI() As FileInfo

            ' The registry folder replaces the default report folder only when it exists and
            ' contains at least one file matching the pattern. Otherwise the default stays.
            If osRegistry.GetValue(StringTable.GetString2(225616)) Is Nothing Then
            Else
                strActualPath = osRegistry.GetValue(StringTable.GetString2(225620)).ToString()
                If Directory.Exists(strActualPath) Then

                    objDI = New DirectoryInfo(strActualPath)
                    ' GetFiles with a pattern searches only the top folder, not its subfolders.
                    objFI = objDI.GetFiles(StringTable.GetString2(225624))

                    If objFI.Length > 0 Then
                        LicenseKey = strActualPath
                    End If
                    objFI = Nothing
                    objDI = Nothing
                End If
            End If

            ' When the value is absent, IsDebugMode keeps its earlier state. Only an exact match
            ' with the expected text turns it on.
            If osRegistry.GetValue(StringTable.GetString2(225628)) IsNot Nothing Then
                If osRegistry.GetValue(StringTable.GetString2(225632)).ToString() = StringTable.GetString2(225636) Then
                    IsDebugMode = True
                Else
                    IsDebugMode = False
                End If
            End If

            ' A value holding only whitespace counts as empty and turns tracing off.
            If Not osRegistry.GetValue(StringTable.GetString2(225640)) Is Nothing And AppSettings.ShowParameters Then
                If Trim(osRegistry.GetValue(StringTable.GetString2(225644)).ToString()) <> "" Then
                    IsTraceEnabled = True
                    LastError = osRegistry.GetValue(StringTable.GetString2(225648)).ToString()
                Else
                    IsTraceEnabled = False
                    LastError = ""
                End If
            End If

            ' Customised report DLLs are moved only outside branch-folder mode.
            If AppSettings.ShowParameters And AppSettings.UseBranchFolders Then
                ' In branch-folder mode the path is built around BranchName.
                ActivationCode = DataDirectory & StringTable.GetString2(225652) & BranchName & StringTable.GetString2(225656)
            Else
                ' Outside branch-folder mode, ActivationCode is a fixed name under DataDirectory.
                ActivationCode = DataDirectory & StringTable.GetString2(225660)
                Dim objCommon As ELTETIX.Libraries.Common = New ELTETIX.Libraries.Common()
                ' The move works on DataDirectory itself, the same folder that ActivationCode and
                ' the default LicenseKey are built from.
                objCommon.moveAllCustomizeReportDLL(DataDirectory)
                objCommon = Nothing
            End If

            ServerHost = AppDataFolder & StringTable.GetString2(225664)

            ' Defaults are reset before the option rows are read, so any option absent from the
            ' table falls back to these values on every call. Fields not listed here, such as
            ' ViewIndex or WorkingYear, keep whatever value they already had.
            FileNameLength = 0
            ' Text options reset to empty and numeric options to 0. An absent row and a stored
            ' empty text or 0 therefore give the same value.
            FileNameTemplate = ""
            MaxFileSize = 0
            DefaultPrinter = ""
            PrintCopies = 0
            PrintRange = ""
            DisplayWidth = 0
            DisplayFormat = ""
            SortColumn = 0
            FilterExpression = ""
            FilterMode = 0
            FilterValue = ""
            GroupLevel = 0
            ThemeName = ""
            ' MessageTokenOne and SelectedItem start from built-in texts, and option rows can
            ' replace them. CheckDuplicateEntry later puts MessageTokenOne into its warning text.
            MessageTokenOne = StringTable.GetString2(225668)
            SelectedItem = StringTable.GetString2(225672)
            IsPrintDirect = False
            ScanCount = 0
            ScanLimit = 0
            ConfigFile = ""
            IsNetworkSite = False
            IsHighlightEnabled = False
            IsZebraStriped = False
            IsGridLinesVisible = False
            IsRowSelectEnabled = False
            IsMultiSelect = False
            IsSortable = False
            IsFilterable = False
            IsGroupable = False
            IsResizable = False
            IsDeskewed = False
            IsDespeckled = False
            IsAutoCrop = False
            IsAutoRotate = False
            IsBlankRemoved = False
            ' No option row assigns IsAutoRefresh, so it is True after every load.
            IsAutoRefresh = True
            ' A positive cap from an earlier call is kept. Only zero or a negative value is
            ' replaced with 100.
            If MaxDiscountPercent <= 0 Then
                MaxDiscountPercent = 100
            End If
            ' CodeTitle and CodeKey get built-in defaults here. Their option rows fall back to
            ' separate built-in texts when the stored value is empty.
            ExportFileName = StringTable.GetString2(225676)
            ImportFileName = StringTable.GetString2(225680)
            CodeTitle = StringTable.GetString2(225684)
            CodeKey = StringTable.GetString2(225688)
            ' PlaceholderText comes from MessageCatalog.GetText, which is given a built-in text as
            ' its second argument.
            PlaceholderText = MessageCatalog.GetText(2240, StringTable.GetString2(225692))
            SignatureText = StringTable.GetString2(225696)
            IsPrinterReady = False
            ' PrinterQueue starts empty on each load. LogRecordChange inserts it into its warning
            ' message.
            PrinterQueue = ""
            ViewName = StringTable.GetString2(225700)
            ' No option row assigns ViewName or ViewFilter, so the ViewFlags parsed after the loop
            ' always come from this default text.
            ViewFilter = StringTable.GetString2(225704)
            ' No option row sets PageStart, so it is 1 after every load.
            PageStart = 1
            PageOffset = 0
            IsImportEnabled = False
            IsCrsEnabled = False
            IsLocked = False
            IsGridVisible = False
            SelectedCode = ""
            LastCode = ""
            ' AutoFolioPrint of 4 and DefaultCopies of 1 apply when the table has no
            ' matching rows.
            AutoFolioPrint = 4
            CheckInFolio = 0
            CheckOutFolio = 0
            DefaultFolio = 0
            DefaultCopies = 1
            ' The scanner type is reset only in this mode, and it is read back from the registry
            ' later under the same condition. In the other mode it keeps its previous value.
            If Not AppSettings.ShowParameters Then
                CloudScannerType = 0
            End If
            ApiBaseUrl = ""
            CodeSource = ""
            IsCodeMapped = False
            CodeWeight = 0
            CodeSequence = 0
            FailCount = 0
            IsContactVerified = False
            IsContactActive = False
            IsCodePrefixed = False
            ShowPlanType = False
            IsMapDirty = False
            IsMapReadOnly = False
            IsAlertSound = False
            ' CurrentNumber has to be set before the option rows are read. One two-part option
            ' value below compares its second part against CurrentNumber to choose between a
            ' percentage and an amount.
            CurrentNumber = SalesHelpers.GetNextNumber()
            IsAlertAutoClose = False

            ' The option table is read with a plain text query. Each row's name is matched in the
            ' Select below, and each branch reads its own column from the same row.
            strSql = StringTable.GetString2(225708)
            rsLoadINI = New SqlCommand

            With rsLoadINI
                .Parameters.Clear()
                .CommandText = strSql
                .Connection = DbConnection
                .CommandType = CommandType.Text

                rdLoadINI = .ExecuteReader

                Do While rdLoadINI.Read
                    ' Option names are matched upper-cased, so their case in the table does not
                    ' matter. Rows whose name matches no case are ignored. If a name appears in
                    ' more than one row, the last row read wins.
                    Select Case UCase(rdLoadINI(StringTable.GetString2(225716)))
                        Case UCase(StringTable.GetString2(225720))
                            ' Only the five listed business types are accepted. Any other stored
                            ' value leaves ViewIndex as it was.
                            Select Case rdLoadINI(StringTable.GetString2(225724))
                                ' The column value is compared with each enum member as an Object,
                                ' so it must convert to a number. A value that cannot convert
                                ' throws and ends the loop.
                                Case gEnumBusinessType.Chiropractic
                                    ViewIndex = gEnumBusinessType.Chiropractic
                                Case gEnumBusinessType.Corporate
                                    ViewIndex = gEnumBusinessType.Corporate
                                Case gEnumBusinessType.Hospital
                                    ViewIndex = gEnumBusinessType.Hospital
                                Case gEnumBusinessType.LawFirm
                                    ViewIndex = gEnumBusinessType.LawFirm
                                Case gEnumBusinessType.Medical
                                    ViewIndex = gEnumBusinessType.Medical
                            End Select
                        Case UCase(StringTable.GetString2(225728))
                            ' Plain assignments like this convert the column value to the field's
                            ' type. A null or unconvertible value throws, which ends the loop and
                            ' skips every step after it.
                            WorkingYear = rdLoadINI(StringTable.GetString2(225732))
                        Case UCase(StringTable.GetString2(225736))
                            FileNameLength = rdLoadINI(StringTable.GetString2(225740))
                        Case UCase(StringTable.GetString2(225744))
                            FileNameTemplate = rdLoadINI(StringTable.GetString2(225748))
                        Case UCase(StringTable.GetString2(225752))
                            MaxFileSize = rdLoadINI(StringTable.GetString2(225756))
                        Case UCase(StringTable.GetString2(225760))
                            DefaultPrinter = rdLoadINI(StringTable.GetString2(225764))
                        Case UCase(StringTable.GetString2(225768))
                            PrintCopies = rdLoadINI(StringTable.GetString2(225772))
                        Case UCase(StringTable.GetString2(225776))
                            PrintRange = rdLoadINI(StringTable.GetString2(225780))
                        Case UCase(StringTable.GetString2(225784))
                            DisplayWidth = rdLoadINI(StringTable.GetString2(225788))
                        Case UCase(StringTable.GetString2(225792))
                            DisplayFormat = rdLoadINI(StringTable.GetString2(225796))
                        Case UCase(StringTable.GetString2(225800))
                            SortColumn = rdLoadINI(StringTable.GetString2(225804))
                        Case UCase(StringTable.GetString2(225808))
                            FilterExpression = rdLoadINI(StringTable.GetString2(225812))
                        Case UCase(StringTable.GetString2(225816))
                            FilterMode = rdLoadINI(StringTable.GetString2(225820))
                        Case UCase(StringTable.GetString2(225824))
                            FilterValue = rdLoadINI(StringTable.GetString2(225828))
                        Case UCase(StringTable.GetString2(225832))
                            ' Zero picks the first built-in text for SelectedItem; any other
                            ' number picks the second.
                            If rdLoadINI(StringTable.GetString2(225836)) = 0 Then
                                SelectedItem = StringTable.GetString2(225840)
                            Else
                                SelectedItem = StringTable.GetString2(225844)
                            End If
                        Case UCase(StringTable.GetString2(225848))
                            ScanCount = rdLoadINI(StringTable.GetString2(225852))
                        Case UCase(StringTable.GetString2(225856))
                            ScanLimit = rdLoadINI(StringTable.GetString2(225860))
                        Case UCase(StringTable.GetString2(225864))
                            ' Flags in this style are true only for exactly 1; 2 or -1 count as
                            ' false. Compare the flags further down that test against 0, where any
                            ' non-zero value counts as true.
                            IsNetworkSite = IIf(rdLoadINI(StringTable.GetString2(225868)) = 1, True, False)
                        Case UCase(StringTable.GetString2(225872))
                            ' IsPrintPreview is not in the reset list above, so without this row
                            ' it keeps its value from before the call.
                            IsPrintPreview = IIf(rdLoadINI(StringTable.GetString2(225876)) = 1, True, False)
                        Case UCase(StringTable.GetString2(225880))
                            IsPrintDirect = IIf(rdLoadINI(StringTable.GetString2(225884)) = 1, True, False)
                        Case UCase(StringTable.GetString2(225888))
                            IsZebraStriped = IIf(rdLoadINI(StringTable.GetString2(225892)) = 1, True, False)
                        Case UCase(StringTable.GetString2(225896))
                            IsHighlightEnabled = IIf(rdLoadINI(StringTable.GetString2(225900)) = 1, True, False)
                        Case UCase(StringTable.GetString2(225904))
                            IsGridLinesVisible = IIf(rdLoadINI(StringTable.GetString2(225908)) = 1, True, False)
                        Case UCase(StringTable.GetString2(225912))
                            IsRowSelectEnabled = IIf(rdLoadINI(StringTable.GetString2(225916)) = 1, True, False)
                        Case UCase(StringTable.GetString2(225920))
                            IsMultiSelect = IIf(rdLoadINI(StringTable.GetString2(225924)) = 1, True, False)
                        Case UCase(StringTable.GetString2(225928))
                            IsSortable = IIf(rdLoadINI(StringTable.GetString2(225932)) = 1, True, False)
                        Case UCase(StringTable.GetString2(225936))
                            IsFilterable = IIf(rdLoadINI(StringTable.GetString2(225940)) = 1, True, False)
                        Case UCase(StringTable.GetString2(225944))
                            IsGroupable = IIf(rdLoadINI(StringTable.GetString2(225948)) = 1, True, False)
                        Case UCase(StringTable.GetString2(225952))
                            IsResizable = IIf(rdLoadINI(StringTable.GetString2(225956)) = 1, True, False)
                        Case UCase(StringTable.GetString2(225960))
                            ' One value carries four positional flags, and each character is
                            ' compared with 1. For example, "1010" turns deskew and auto-crop on
                            ' and leaves despeckle and auto-rotate off.
                            IsDeskewed = IIf(Left(rdLoadINI(StringTable.GetString2(225964)), 1) = 1, True, False)
                            IsDespeckled = IIf(Mid(rdLoadINI(StringTable.GetString2(225968)), 2, 1) = 1, True, False)
                            IsAutoCrop = IIf(Mid(rdLoadINI(StringTable.GetString2(225972)), 3, 1) = 1, True, False)
                            IsAutoRotate = IIf(Mid(rdLoadINI(StringTable.GetString2(225976)), 4, 1) = 1, True, False)
                            PreviewText = ""
                            ' PreviewText is also set from this row. It is not reset above, so it
                            ' changes only when this option is present.
                            PreviewText = rdLoadINI(StringTable.GetString2(225980))
                        Case UCase(StringTable.GetString2(225984))
                            IsBlankRemoved = IIf(rdLoadINI(StringTable.GetString2(225988)) = 1, True, False)
                        Case UCase(StringTable.GetString2(225992))
                            ExportFileName = rdLoadINI(StringTable.GetString2(225996))
                        Case UCase(StringTable.GetString2(226000))
                            ImportFileName = rdLoadINI(StringTable.GetString2(226004))
                        Case UCase(StringTable.GetString2(226008))
                            ' This is a Boolean assignment with no exactly-1 test, so VB's
                            ' conversion applies and any non-zero number gives True.
                            IsPrinterReady = rdLoadINI(StringTable.GetString2(226012))
                        Case UCase(StringTable.GetString2(226016))
                            PrinterQueue = rdLoadINI(StringTable.GetString2(226020))
                        Case UCase(StringTable.GetString2(226024))
                            ' Val tolerates stray text: "12abc" gives 12 and "abc" gives 0, so
                            ' this row never throws on format.
                            PageOffset = CInt(Val(rdLoadINI(StringTable.GetString2(226028))))
                        Case UCase(StringTable.GetString2(226032))
                            ' An empty stored value keeps the existing DefaultNumberFormat.
                            DefaultNumberFormat = IIf(rdLoadINI(StringTable.GetString2(226036)) = "", DefaultNumberFormat, rdLoadINI(StringTable.GetString2(226040)))
                        Case UCase(StringTable.GetString2(226044))
                            IsImportEnabled = IIf(rdLoadINI(StringTable.GetString2(226048)) = 1, True, False)
                        Case UCase(StringTable.GetString2(226052))
                            IsCrsEnabled = IIf(rdLoadINI(StringTable.GetString2(226056)) = 1, True, False)
                        Case UCase(StringTable.GetString2(226060))
                            IsLocked = IIf(rdLoadINI(StringTable.GetString2(226064)) = 1, True, False)
                        Case UCase(StringTable.GetString2(226068))
                            ' The page-layout fields from here through FontSize are not in the
                            ' reset list, so they keep their earlier values when their rows are
                            ' absent.
                            PaperSize = rdLoadINI(StringTable.GetString2(226072))
                        Case UCase(StringTable.GetString2(226076))
                            OrientationName = rdLoadINI(StringTable.GetString2(226080))
                        Case UCase(StringTable.GetString2(226084))
                            Margins = rdLoadINI(StringTable.GetString2(226088))
                        Case UCase(StringTable.GetString2(226092))
                            FontFamily = rdLoadINI(StringTable.GetString2(226096))
                        Case UCase(StringTable.GetString2(226100))
                            FontStyleName = rdLoadINI(StringTable.GetString2(226104))
                        Case UCase(StringTable.GetString2(226108))
                            FontSize = rdLoadINI(StringTable.GetString2(226112))
                        Case UCase(StringTable.GetString2(226116))
                            ' The stored value is inverted: 0 makes the grid visible, and any
                            ' other value hides it.
                            IsGridVisible = IIf(rdLoadINI(StringTable.GetString2(226120)) = 0, True, False)
                        Case UCase(StringTable.GetString2(226124))
                            SelectedCode = rdLoadINI(StringTable.GetString2(226128))
                        Case UCase(StringTable.GetString2(226132))
                            LastCode = rdLoadINI(StringTable.GetString2(226136))
                        Case UCase(StringTable.GetString2(226140))
                            AutoFolioPrint = rdLoadINI(StringTable.GetString2(226144))
                        Case UCase(StringTable.GetString2(226148))
                            CheckInFolio = rdLoadINI(StringTable.GetString2(226152))
                        Case UCase(StringTable.GetString2(226156))
                            CheckOutFolio = rdLoadINI(StringTable.GetString2(226160))
                        Case UCase(StringTable.GetString2(226164))
                            DefaultFolio = rdLoadINI(StringTable.GetString2(226168))
                        Case UCase(StringTable.GetString2(226172))
                            DefaultCopies = rdLoadINI(StringTable.GetString2(226176))
                        Case UCase(StringTable.GetString2(226180))
                            ' ReportName, ReportType, ReportHeaderText and the Show flags that
                            ' follow are not reset above either. An absent row leaves them as they
                            ' were.
                            ReportName = rdLoadINI(StringTable.GetString2(226184))
                        Case UCase(StringTable.GetString2(226188))
                            ReportType = rdLoadINI(StringTable.GetString2(226192))
                        Case UCase(StringTable.GetString2(226196))
                            ReportHeaderText = rdLoadINI(StringTable.GetString2(226200))
                        Case UCase(StringTable.GetString2(226204))
                            ShowGuestSignature = rdLoadINI(StringTable.GetString2(226208))
                        Case UCase(StringTable.GetString2(226212))
                            ShowDeskClerk = rdLoadINI(StringTable.GetString2(226216))
                        Case UCase(StringTable.GetString2(226220))
                            ShowFolioNumber = rdLoadINI(StringTable.GetString2(226224))
                        Case UCase(StringTable.GetString2(226228))
                            ShowBusinessSource = rdLoadINI(StringTable.GetString2(226232))
                        Case UCase(StringTable.GetString2(226236))
                            CodeCount = rdLoadINI(StringTable.GetString2(226240))
                        Case UCase(StringTable.GetString2(226244))
                            CodeRatio = rdLoadINI(StringTable.GetString2(226248))
                        Case UCase(StringTable.GetString2(226252))
                            ' An empty value keeps the existing DatabaseFilePath instead of
                            ' clearing it.
                            If rdLoadINI(StringTable.GetString2(226256)) <> "" Then
                                DatabaseFilePath = rdLoadINI(StringTable.GetString2(226260))
                            End If
                        Case UCase(StringTable.GetString2(226264))
                            ' IsOfflineMode and IsBatchMode are read here but forced off later
                            ' when the licence disallows them, whatever the row says.
                            IsOfflineMode = IIf(rdLoadINI(StringTable.GetString2(226268)) = 1, True, False)
                        Case UCase(StringTable.GetString2(226272))
                            IsBatchMode = IIf(rdLoadINI(StringTable.GetString2(226276)) = 1, True, False)
                        Case UCase(StringTable.GetString2(226280))
                            IsMaintenanceMode = IIf(rdLoadINI(StringTable.GetString2(226284)) = 1, True, False)
                        Case UCase(StringTable.GetString2(226288))
                            IsArchiveMode = IIf(rdLoadINI(StringTable.GetString2(226292)) = 1, True, False)
                        Case UCase(StringTable.GetString2(226296))
                            CodeDescription = rdLoadINI(StringTable.GetString2(226300))
                        Case UCase(StringTable.GetString2(226304))
                            CodeComment = rdLoadINI(StringTable.GetString2(226308))
                        Case UCase(StringTable.GetString2(226312))
                            CodeStatus = rdLoadINI(StringTable.GetString2(226316))
                        Case UCase(StringTable.GetString2(226320))
                            CodeCategory = rdLoadINI(StringTable.GetString2(226324))
                        Case UCase(StringTable.GetString2(226328))
                            CodeGroup = rdLoadINI(StringTable.GetString2(226332))
                        Case UCase(StringTable.GetString2(226336))
                            CodeLevel = rdLoadINI(StringTable.GetString2(226340))
                        Case UCase(StringTable.GetString2(226344))
                            IsCodeLocked = rdLoadINI(StringTable.GetString2(226348))
                        Case UCase(StringTable.GetString2(226352))
                            IsCodeActive = rdLoadINI(StringTable.GetString2(226356))
                        Case UCase(StringTable.GetString2(226360))
                            IsCodeVisible = rdLoadINI(StringTable.GetString2(226364))
                        Case UCase(StringTable.GetString2(226368))
                            IsCodeValid = rdLoadINI(StringTable.GetString2(226372))
                        Case UCase(StringTable.GetString2(226376))
                            StartTime = rdLoadINI(StringTable.GetString2(226380))
                        Case UCase(StringTable.GetString2(226384))
                            EndTime = rdLoadINI(StringTable.GetString2(226388))
                        Case UCase(StringTable.GetString2(226392))
                            DefaultCheckOutTime = rdLoadINI(StringTable.GetString2(226396))
                        Case UCase(StringTable.GetString2(226400))
                            LastBackupTime = rdLoadINI(StringTable.GetString2(226404))
                        Case UCase(StringTable.GetString2(226408))
                            MessageTokenOne = rdLoadINI(StringTable.GetString2(226412))
                        Case UCase(StringTable.GetString2(226416))
                            ' AppName is not reset above. LogEntryWithValidation shows it in lower
                            ' case and CheckDuplicateEntry puts it into its warning, so an absent
                            ' row leaves the previous value in both messages.
                            AppName = rdLoadINI(StringTable.GetString2(226420))
                        Case UCase(StringTable.GetString2(226424))
                            ContactEmail = rdLoadINI(StringTable.GetString2(226428))
                        Case UCase(StringTable.GetString2(226432))
                            ItemCount = rdLoadINI(StringTable.GetString2(226436))
                        Case UCase(StringTable.GetString2(226440))
                            GroupLevel = rdLoadINI(StringTable.GetString2(226444))
                        Case UCase(StringTable.GetString2(226448))
                            ThemeName = rdLoadINI(StringTable.GetString2(226452))
                        Case UCase(StringTable.GetString2(226456))
                            ' SyncInterval, ApiToken and IsSyncEnabled are not reset above, so
                            ' each keeps its earlier value when its row is absent.
                            SyncInterval = rdLoadINI(StringTable.GetString2(226460))
                        Case UCase(StringTable.GetString2(226464))
                            ApiToken = rdLoadINI(StringTable.GetString2(226468))
                        Case UCase(StringTable.GetString2(226472))
                            IsSyncEnabled = rdLoadINI(StringTable.GetString2(226476))
                        Case UCase(StringTable.GetString2(226480))
                            ApiBaseUrl = rdLoadINI(StringTable.GetString2(226484))
                        Case UCase(StringTable.GetString2(226488))
                            CodeFlags = rdLoadINI(StringTable.GetString2(226492))
                        Case UCase(StringTable.GetString2(226496))
                            CodeSequence = rdLoadINI(StringTable.GetString2(226500))
                        Case UCase(StringTable.GetString2(226504))
                            IsPageBreak = rdLoadINI(StringTable.GetString2(226508))
                            ' Turning page breaks off also hides the progress display. Turning
                            ' them on leaves IsProgressVisible as it already was.
                            If Not IsPageBreak Then
                                IsProgressVisible = False
                            End If
                        Case UCase(StringTable.GetString2(226512))
                            FirstIndex = rdLoadINI(StringTable.GetString2(226516))
                        Case UCase(StringTable.GetString2(226520))
                            CheckInMailFolio = rdLoadINI(StringTable.GetString2(226524))
                        Case UCase(StringTable.GetString2(226528))
                            PrintOnReservationAdd = rdLoadINI(StringTable.GetString2(226532))
                        Case UCase(StringTable.GetString2(226536))
                            ReservationPrintFolio = rdLoadINI(StringTable.GetString2(226540))
                        Case UCase(StringTable.GetString2(226544))
                            WarningDays = rdLoadINI(StringTable.GetString2(226548))
                        Case UCase(StringTable.GetString2(226552))
                            MailOnReservationAdd = rdLoadINI(StringTable.GetString2(226556))
                        Case UCase(StringTable.GetString2(226560))
                            ReservationMailFolio = rdLoadINI(StringTable.GetString2(226564))
                        Case UCase(StringTable.GetString2(226568))
                            PrintConfirmation = rdLoadINI(StringTable.GetString2(226572))
                        Case UCase(StringTable.GetString2(226576))
                            CodeSource = rdLoadINI(StringTable.GetString2(226580))
                        Case UCase(StringTable.GetString2(226584))
                            IsCodeMapped = rdLoadINI(StringTable.GetString2(226588))
                        Case UCase(StringTable.GetString2(226592))
                            ' A value with more than one part takes its weight from the first
                            ' part. CodeOffset becomes Percent when the second part equals
                            ' CurrentNumber, and Amount otherwise. A value with no separator uses
                            ' the whole text as the weight and sets CodeOffset to 1. Val reads
                            ' leading digits only, so "12.5abc" gives 12.5 and non-numeric text
                            ' gives 0.
                            If Split(rdLoadINI(StringTable.GetString2(226596)), StringTable.GetString2(226600)).Length > 1 Then
                                CodeWeight = Val(Split(rdLoadINI(StringTable.GetString2(226604)), StringTable.GetString2(226608))(0))
                                CodeOffset = IIf(Split(rdLoadINI(StringTable.GetString2(226612)), StringTable.GetString2(226616))(1) = CurrentNumber, gEnumAuthPercentageType.PercentageType, gEnumAuthPercentageType.CurrencyType)
                            Else
                                CodeWeight = Val(rdLoadINI(StringTable.GetString2(226620)))
                                CodeOffset = 1
                            End If
                        Case UCase(StringTable.GetString2(226624))
                            ' CloudUser, CloudAccount and IsCloudAuthenticated are not reset
                            ' above, so they keep their previous values when absent.
                            CloudUser = rdLoadINI(StringTable.GetString2(226628))
                        Case UCase(StringTable.GetString2(226632))
                            CloudAccount = rdLoadINI(StringTable.GetString2(226636))
                        Case UCase(StringTable.GetString2(226640))
                            IsCloudAuthenticated = rdLoadINI(StringTable.GetString2(226644))
                        Case UCase(StringTable.GetString2(226648))
                            ' Val makes non-numeric text 0. CInt then rounds a fraction to the
                            ' nearest integer, with halves going to the even number, so 2.5 gives
                            ' 2 and 3.5 gives 4.
                            FailCount = CInt(Val(rdLoadINI(StringTable.GetString2(226652))))
                        Case UCase(StringTable.GetString2(226656))
                            ' Any non-zero value counts as true here, unlike the flags above that
                            ' require exactly 1.
                            IsCodeHidden = IIf(rdLoadINI(StringTable.GetString2(226660)) = 0, False, True)
                        Case UCase(StringTable.GetString2(226664))
                            IsCodeExpanded = IIf(rdLoadINI(StringTable.GetString2(226668)) = 0, False, True)
                        Case UCase(StringTable.GetString2(226672))
                            IsCloudOffline = IIf(rdLoadINI(StringTable.GetString2(226676)) = 0, False, True)
                        Case UCase(StringTable.GetString2(226680))
                            IsContactVerified = IIf(rdLoadINI(StringTable.GetString2(226684)) = 0, False, True)
                        Case UCase(StringTable.GetString2(226688))
                            IsContactActive = IIf(rdLoadINI(StringTable.GetString2(226692)) = 0, False, True)
                        Case UCase(StringTable.GetString2(226696))
                            IsTrialActive = IIf(rdLoadINI(StringTable.GetString2(226700)) = 0, False, True)
                        Case UCase(StringTable.GetString2(226704))
                            ' An empty stored value falls back to the built-in default text, and
                            ' the key below does the same.
                            CodeTitle = IIf(rdLoadINI(StringTable.GetString2(226708)) = "", StringTable.GetString2(226712), rdLoadINI(StringTable.GetString2(226716)))
                        Case UCase(StringTable.GetString2(226720))
                            CodeKey = IIf(rdLoadINI(StringTable.GetString2(226724)) = "", StringTable.GetString2(226728), rdLoadINI(StringTable.GetString2(226732)))
                        Case UCase(StringTable.GetString2(226736))
                            IsCodeChanged = IIf(rdLoadINI(StringTable.GetString2(226740)) = 0, False, True)
                        Case UCase(StringTable.GetString2(226744))
                            ' Val is used here, so non-numeric text counts as 0 and gives false.
                            IsCodePrefixed = IIf(Val(rdLoadINI(StringTable.GetString2(226748))) = 0, False, True)
                        Case UCase(StringTable.GetString2(226752))
                            CodeLimit = rdLoadINI(StringTable.GetString2(226756))
                        Case UCase(StringTable.GetString2(226760))
                            IsSequenceEnabled = rdLoadINI(StringTable.GetString2(226764))
                        Case UCase(StringTable.GetString2(226768))
                            IsSequenceReset = rdLoadINI(StringTable.GetString2(226772))
                        Case UCase(StringTable.GetString2(226776))
                            ' This is True only when the stored text equals the expected built-in
                            ' text exactly. Any other text, including a number, gives False.
                            IsSequenceManual = IIf(rdLoadINI(StringTable.GetString2(226780)) = StringTable.GetString2(226784), True, False)
                        Case UCase(StringTable.GetString2(226788))
                            BaseFontSize = rdLoadINI(StringTable.GetString2(226792))
                            ' Both fonts are rebuilt from the same size, one regular and one bold,
                            ' whenever this row is read.
                            PrimaryFont = New Font(StringTable.GetString2(226796), BaseFontSize, System.Drawing.FontStyle.Regular, GraphicsUnit.Point)
                            SecondaryFont = New Font(StringTable.GetString2(226800), BaseFontSize, System.Drawing.FontStyle.Bold, GraphicsUnit.Point)
                        Case UCase(StringTable.GetString2(226804))
                            IsHeaderVisible = IIf(rdLoadINI(StringTable.GetString2(226808)) = StringTable.GetString2(226812), True, False)
                        Case UCase(StringTable.GetString2(226816))
                            ExportFolder = rdLoadINI(StringTable.GetString2(226820))
                            ' A non-empty folder name turns HasExportFolder on. The suffix is appended
                            ' before the replacement, so the replacement also applies to the
                            ' suffix.
                            If ExportFolder <> "" Then
                                HasExportFolder = True
                                ExportFolder &= StringTable.GetString2(226824)
                                ExportFolder = Replace(ExportFolder, StringTable.GetString2(226828), StringTable.GetString2(226832))
                            End If
                        Case UCase(StringTable.GetString2(226836))
                            ' A null value becomes an empty string instead of failing the
                            ' assignment.
                            DisplayLabel = IIf(IsDBNull(rdLoadINI(StringTable.GetString2(226840))), "", rdLoadINI(StringTable.GetString2(226844)))
                        Case UCase(StringTable.GetString2(226848))
                            RowIndex = rdLoadINI(StringTable.GetString2(226852))
                        Case UCase(StringTable.GetString2(226856))
                            BookingPrintFolio = rdLoadINI(StringTable.GetString2(226860))
                        Case UCase(StringTable.GetString2(226864))
                            BookingCopies = rdLoadINI(StringTable.GetString2(226868))
                        Case UCase(StringTable.GetString2(226872))
                            MailOnBookingAdd = rdLoadINI(StringTable.GetString2(226876))
                        Case UCase(StringTable.GetString2(226880))
                            BookingMailFolio = rdLoadINI(StringTable.GetString2(226884))
                        Case UCase(StringTable.GetString2(226888))
                            ConfirmationBookingLetter = rdLoadINI(StringTable.GetString2(226892))
                        Case UCase(StringTable.GetString2(226896))
                            CancelBookingLetter = rdLoadINI(StringTable.GetString2(226900))
                        Case UCase(StringTable.GetString2(226904))
                            PageCount = rdLoadINI(StringTable.GetString2(226908))
                        Case UCase(StringTable.GetString2(226912))
                            ReservationCancelCcAddress = rdLoadINI(StringTable.GetString2(226916))
                        Case UCase(StringTable.GetString2(226920))
                            BookingCancelCcAddress = rdLoadINI(StringTable.GetString2(226924))
                        Case UCase(StringTable.GetString2(226928))
                            OnlineReservation = rdLoadINI(StringTable.GetString2(226932))
                        Case UCase(StringTable.GetString2(226936))
                            IsRightAligned = rdLoadINI(StringTable.GetString2(226940))
                        Case UCase(StringTable.GetString2(226944))
                            IsCentered = rdLoadINI(StringTable.GetString2(226948))
                        Case UCase(StringTable.GetString2(226952))
                            ' IsWrapped uses the non-zero test while the next flag uses the
                            ' exactly-1 test. A stored 2 therefore sets IsWrapped but not
                            ' IsSearchCaseSensitive.
                            IsWrapped = IIf(rdLoadINI(StringTable.GetString2(226956)) = 0, False, True)
                        Case UCase(StringTable.GetString2(226960))
                            IsSearchCaseSensitive = IIf(rdLoadINI(StringTable.GetString2(226964)) = 1, True, False)
                        Case UCase(StringTable.GetString2(226968))
                            LineSpacing = rdLoadINI(StringTable.GetString2(226972))
                        Case UCase(StringTable.GetString2(226976))
                            ' This If block follows the same exactly-1 rule as the IIf flags, as
                            ' do the similar blocks below.
                            If rdLoadINI(StringTable.GetString2(226980)) = 1 Then
                                IsBorderVisible = True
                            Else
                                IsBorderVisible = False
                            End If
                        Case UCase(StringTable.GetString2(226984))
                            CopyCount = rdLoadINI(StringTable.GetString2(226988))
                        Case UCase(StringTable.GetString2(226992))
                            ' The stored step applies only in this mode and is forced to 0
                            ' otherwise.
                            InitStep = CInt(Val(rdLoadINI(StringTable.GetString2(226996))))
                            If Not AppSettings.ShowParameters Then
                                InitStep = 0
                            End If
                        Case UCase(StringTable.GetString2(227000))
                            CheckInCcAddress = rdLoadINI(StringTable.GetString2(227004))
                        Case UCase(StringTable.GetString2(227008))
                            ' DateFormat, NumberFormat and IsUtc are not reset above, so they keep
                            ' their earlier values when absent.
                            DateFormat = rdLoadINI(StringTable.GetString2(227012))
                        Case UCase(StringTable.GetString2(227016))
                            NumberFormat = rdLoadINI(StringTable.GetString2(227020))
                        Case UCase(StringTable.GetString2(227024))
                            IsUtc = rdLoadINI(StringTable.GetString2(227028))
                        Case UCase(StringTable.GetString2(227032))
                            ' Val gives 0 for non-numeric text, so a bad MinValue or MaxValue row
                            ' becomes 0 instead of stopping the loop.
                            MinValue = Val(rdLoadINI(StringTable.GetString2(227036)))
                        Case UCase(StringTable.GetString2(227040))
                            MaxValue = Val(rdLoadINI(StringTable.GetString2(227044)))
                        Case UCase(StringTable.GetString2(227048))
                            MailOnCheckOut = rdLoadINI(StringTable.GetString2(227052))
                        Case UCase(StringTable.GetString2(227056))
                            CheckOutMailFolio = rdLoadINI(StringTable.GetString2(227060))
                        Case UCase(StringTable.GetString2(227064))
                            CheckInFolioCopies = rdLoadINI(StringTable.GetString2(227068))
                        Case UCase(StringTable.GetString2(227072))
                            CheckOutFolioCopies = rdLoadINI(StringTable.GetString2(227076))
                        Case UCase(StringTable.GetString2(227080))
                            ScannerModel = rdLoadINI(StringTable.GetString2(227084))
                        Case UCase(StringTable.GetString2(227088))
                            If rdLoadINI(StringTable.GetString2(227092)) = 1 Then
                                IsVerbose = True
                            Else
                                IsVerbose = False
                            End If
                        Case UCase(StringTable.GetString2(227096))
                            If rdLoadINI(StringTable.GetString2(227100)) = 1 Then
                                IsDebugLogging = True
                            Else
                                IsDebugLogging = False
                            End If
                        Case UCase(StringTable.GetString2(227104))
                            LogLevel = rdLoadINI(StringTable.GetString2(227108))
                        Case UCase(StringTable.GetString2(227112))
                            If rdLoadINI(StringTable.GetString2(227116)) = 1 Then
                                IsLogEnabled = True
                            Else
                                IsLogEnabled = False
                            End If
                        Case UCase(StringTable.GetString2(227120))
                            ShowPlanType = IIf(Val(rdLoadINI(StringTable.GetString2(227124))) = 0, False, True)
                        Case UCase(StringTable.GetString2(227128))
                            ' IsInitialized is not in the reset list; it changes only when this
                            ' row is present.
                            IsInitialized = IIf(rdLoadINI(StringTable.GetString2(227132)) = 1, True, False)
                        Case UCase(StringTable.GetString2(227136))
                            If rdLoadINI(StringTable.GetString2(227140)) = 1 Then
                                IsMapDirty = True
                            Else
                                IsMapDirty = False
                            End If
                        Case UCase(StringTable.GetString2(227144))
                            If rdLoadINI(StringTable.GetString2(227148)) = 1 Then
                                IsMapReadOnly = True
                            Else
                                IsMapReadOnly = False
                            End If
                        Case UCase(StringTable.GetString2(227152))
                            If rdLoadINI(StringTable.GetString2(227156)) = 1 Then
                                ' The stored value is inverted: 1 makes the map read-only for
                                ' editing, and anything else allows editing.
                                IsMapEditable = False
                            Else
                                IsMapEditable = True
                            End If
                        Case UCase(StringTable.GetString2(227160))
                            If rdLoadINI(StringTable.GetString2(227164)) = 1 Then
                                IsMapVisible = True
                            Else
                                IsMapVisible = False
                            End If
                        Case UCase(StringTable.GetString2(227168))
                            ' Text flags like this one are True only when the value equals the
                            ' expected built-in text. A 1 or any other text gives False.
                            If rdLoadINI(StringTable.GetString2(227172)) = StringTable.GetString2(227176) Then
                                IsFooterRepeated = True
                            Else
                                IsFooterRepeated = False
                            End If
                        Case UCase(StringTable.GetString2(227180))
                            If rdLoadINI(StringTable.GetString2(227184)) = StringTable.GetString2(227188) Then
                                IsPageNumbered = True
                            Else
                                IsPageNumbered = False
                            End If
                        Case UCase(StringTable.GetString2(227192))
                            If rdLoadINI(StringTable.GetString2(227196)) = StringTable.GetString2(227200) Then
                                IsRunning = True
                            Else
                                IsRunning = False
                            End If
                        Case UCase(StringTable.GetString2(227204))
                            If rdLoadINI(StringTable.GetString2(227208)) = StringTable.GetString2(227212) Then
                                IsCompactView = True
                            Else
                                IsCompactView = False
                            End If
                        Case UCase(StringTable.GetString2(227216))
                            If rdLoadINI(StringTable.GetString2(227220)) = 1 Then
                                IsShadowed = True
                            Else
                                IsShadowed = False
                            End If
                        Case UCase(StringTable.GetString2(227224))
                            StatusFormat = rdLoadINI(StringTable.GetString2(227228))
                        Case UCase(StringTable.GetString2(227232))
                            ' The stored value must hold at least three parts. With fewer, the
                            ' index lookup throws, the loop stops, and every option row after this
                            ' one is left at its default.
                            IconName = Split(rdLoadINI(StringTable.GetString2(227236)), StringTable.GetString2(227240))(0)
                            IconIndex = Split(rdLoadINI(StringTable.GetString2(227244)), StringTable.GetString2(227248))(1)
                            IconSize = Split(rdLoadINI(StringTable.GetString2(227252)), StringTable.GetString2(227256))(2)
                        Case UCase(StringTable.GetString2(227260))
                            ' This option needs the same three parts as the icon option above.
                            ' With fewer parts the index throws and loading stops here.
                            StatusName = Split(rdLoadINI(StringTable.GetString2(227264)), StringTable.GetString2(227268))(0)
                            GridFontSize = Split(rdLoadINI(StringTable.GetString2(227272)), StringTable.GetString2(227276))(1)
                            GridFontStyle = Split(rdLoadINI(StringTable.GetString2(227280)), StringTable.GetString2(227284))(2)
                            ' Below 16 the height stays at 19. Above 15 it follows the font size plus
                            ' 9. For example, 15 gives 19, 16 gives 25 and 20 gives 29, so the
                            ' height jumps at the threshold.
                            If GridFontSize > 15 Then
                                StatusHeight = GridFontSize + 9
                            Else
                                StatusHeight = 19
                            End If
                        Case UCase(StringTable.GetString2(227288))
                            ProgressLabel = rdLoadINI(StringTable.GetString2(227292))
                        Case UCase(StringTable.GetString2(227296))
                            If rdLoadINI(StringTable.GetString2(227300)) = StringTable.GetString2(227304) Then
                                IsCancelled = True
                            Else
                                IsCancelled = False
                            End If
                        Case UCase(StringTable.GetString2(227308))
                            If rdLoadINI(StringTable.GetString2(227312)) = StringTable.GetString2(227316) Then
                                IsAlertEnabled = True
                            Else
                                IsAlertEnabled = False
                            End If
                        Case UCase(StringTable.GetString2(227320))
                            If rdLoadINI(StringTable.GetString2(227324)) = StringTable.GetString2(227328) Then
                                IsAlertSound = True
                            Else
                                IsAlertSound = False
                            End If
                        Case UCase(StringTable.GetString2(227332))
                            RetryCount = rdLoadINI(StringTable.GetString2(227336))
                            ' Retries never drop below 1, so a stored 0 or a negative value still
                            ' allows one attempt.
                            If RetryCount < 1 Then
                                RetryCount = 1
                            End If
                        Case UCase(StringTable.GetString2(227340))
                            SignatureText = rdLoadINI(StringTable.GetString2(227344))
                        Case UCase(StringTable.GetString2(227348))
                            If rdLoadINI(StringTable.GetString2(227352)) = StringTable.GetString2(227356) Then
                                IsAlertAutoClose = True
                            Else
                                IsAlertAutoClose = False
                            End If
                        Case UCase(StringTable.GetString2(227360))
                            InfoCount = rdLoadINI(StringTable.GetString2(227364))
                        Case UCase(StringTable.GetString2(227368))
                            MaxRetries = rdLoadINI(StringTable.GetString2(227372))
                        Case UCase(StringTable.GetString2(227376))
                            If rdLoadINI(StringTable.GetString2(227380)) = StringTable.GetString2(227384) Then
                                IsServerMode = True
                            Else
                                IsServerMode = False
                            End If
                    End Select
                Loop
            End With

            ' This runs after the loop, so a locked installation forces cloud offline mode
            ' whatever the order of the rows.
            If IsLocked Then
                IsCloudOffline = True
            End If

            ' The first four characters of ViewFilter become numeric flags. A missing or non-digit
            ' character gives 0. For example, "1101" gives 1, 1, 0, 1 and "12" gives 1, 2, 0, 0.
            ViewFlags(0) = CInt(Val(Mid(ViewFilter, 1, 1)))
            ViewFlags(1) = CInt(Val(Mid(ViewFilter, 2, 1)))
            ViewFlags(2) = CInt(Val(Mid(ViewFilter, 3, 1)))
            ViewFlags(3) = CInt(Val(Mid(ViewFilter, 4, 1)))

            ' The reader has to be closed before this connection runs another command. A
            ' SqlConnection allows only one open reader unless multiple active result sets are
            ' enabled.
            rdLoadINI.Close()
            ' The parameters are cleared before the command is reused for the code-name query.
            rsLoadINI.Parameters.Clear()

            AlertTitle = SalesHelpers.GetConfiguredValue()

            ' It is called with ReferenceDate, so its date check matches and the module-level
            ' totals are refreshed. The return value is discarded, and because the procedure
            ' catches its own errors, a failure there does not stop loading.
            RunDailyTotalsProcedure(ReferenceDate)

            ' Multi-select depends on row selection. It is cleared after all rows are read, so a
            ' stored multi-select flag cannot survive with row selection off.
            If Not IsRowSelectEnabled Then
                IsMultiSelect = False
            End If

            ' The literal 4 is appended directly to the query text.
            strSql = StringTable.GetString2(227388) & 4
            PreviewLength = DatabaseModule.QueryString(strSql)

            ' The dictionary is rebuilt on every call. Add throws on a repeated key, which ends
            ' loading at this point and sends it to the general handler.
            CodeNames = New Dictionary(Of Integer, String)
            strSql = StringTable.GetString2(227392)

            ' This reuses the option-table command with new text, and sets its connection again to
            ' the same DbConnection.
            With rsLoadINI
                .Parameters.Clear()
                .CommandText = strSql
                .CommandType = CommandType.Text
                .Connection = DbConnection

                rdLoadINI = .ExecuteReader

                Do While rdLoadINI.Read
                    ' Keys come from one column and names from another. The key must convert to
                    ' Integer and the name to String, or Add throws.
                    CodeNames.Add(rdLoadINI(StringTable.GetString2(227396)), rdLoadINI(StringTable.GetString2(227400)))
                Loop
            End With
            ' The reader is closed right after the loop. An exception from Add skips this line and
            ' leaves the Finally block to close it.
            rdLoadINI.Close()

            ' LastCloudSync is queried again after the licence step further down, and that later
            ' value is the one kept.
            LastCloudSync = DatabaseModule.QueryString(StringTable.GetString2(227404))

            TempFolder = StringTable.GetString2(227408)
            ArchiveFileName = StringTable.GetString2(227412)
            ' DeviceName is assigned again two lines below, so the later text is the one that
            ' stays.
            DeviceName = StringTable.GetString2(227416)
            ' Three built-in texts are joined with two spaces between each.
            DeviceLocation = StringTable.GetString2(227420) & Space(2) & StringTable.GetString2(227424) & Space(2) & StringTable.GetString2(227428)
            DeviceName = StringTable.GetString2(227432)
            DevicePort = StringTable.GetString2(227436)
            DeviceModel = StringTable.GetString2(227440)
            DeviceSerial = StringTable.GetString2(227444)
            DeviceFirmware = StringTable.GetString2(227448)
            DeviceStatus = StringTable.GetString2(227452)

            ' The registry value is in seconds and is stored in milliseconds. For example, "3"
            ' gives 3000. Zero, negative or non-numeric text falls back to 2000.
            PollInterval = CInt(Val(osRegistry.GetValue(StringTable.GetString2(227456))) * 1000)
            If PollInterval <= 0 Then
                PollInterval = 2000
            End If

            If Not AppSettings.ShowParameters Then
                CloudScannerType = CInt(Val(osRegistry.GetValue(StringTable.GetString2(227460))))
            End If
            ' With a registered licence, a negative scanner type is clamped to 0.
            If AppSettings.IsRegistered And CloudScannerType <= 0 Then
                CloudScannerType = 0
            End If

            If osRegistry.GetValue(StringTable.GetString2(227464)) Is Nothing Then
                CardScannerFolder = AppDataFolder
            Else
                CardScannerFolder = CStr(osRegistry.GetValue(StringTable.GetString2(227468)))
            End If
            ' A trailing separator is appended when missing, so later code can join file names
            ' directly onto this folder.
            If Right(CardScannerFolder, 1) <> StringTable.GetString2(227472) Then
                CardScannerFolder &= StringTable.GetString2(227476)
            End If
            ' CreateDirectory also creates any missing parent folders. If it fails, the exception
            ' goes to the general handler and the remaining steps are skipped.
            If Not Directory.Exists(CardScannerFolder) Then
                Directory.CreateDirectory(CardScannerFolder)
            End If

            ' Unlike the folder above, a blank or whitespace-only registry value also falls back
            ' to AppDataFolder.
            If osRegistry.GetValue(StringTable.GetString2(227480)) Is Nothing Then
                GuestImageFolder = AppDataFolder
            Else
                GuestImageFolder = IIf(Trim(osRegistry.GetValue(StringTable.GetString2(227484)).ToString()) = "", AppDataFolder, osRegistry.GetValue(StringTable.GetString2(227488)).ToString())
            End If
            If Not Directory.Exists(GuestImageFolder) Then
                ' The folder is created when missing, as the card scanner folder is, and a failure
                ' here also stops the remaining steps.
                Directory.CreateDirectory(GuestImageFolder)
            End If

            ' The same rules apply as for the guest image folder: a missing, blank or
            ' whitespace-only value uses AppDataFolder. No trailing separator is added.
            If osRegistry.GetValue(StringTable.GetString2(227492)) Is Nothing Then
                PictureFolder = AppDataFolder
            Else
                PictureFolder = IIf(Trim(osRegistry.GetValue(StringTable.GetString2(227496)).ToString()) = "", AppDataFolder, osRegistry.GetValue(StringTable.GetString2(227500)).ToString())
            End If
            If Not Directory.Exists(PictureFolder) Then
                Directory.CreateDirectory(PictureFolder)
            End If

            ' A version of zero, negative or non-numeric disables the config file and sticky
            ' alerts. That branch leaves IsConfigLoaded as it was, and the licence check below can
            ' still clear it.
            ConfigVersion = CInt(Val(osRegistry.GetValue(StringTable.GetString2(227504))))
            If ConfigVersion <= 0 Then
                ConfigFile = ""
                IsAlertSticky = False
            Else
                ConfigFile = CStr(osRegistry.GetValue(StringTable.GetString2(227508)))
                IsConfigLoaded = True
                IsAlertSticky = True
            End If

            ' The reader was already closed after the code-name loop. Close on a closed
            ' SqlDataReader does nothing, so this call has no effect.
            rdLoadINI.Close()

            ' Licence limits are applied after every database and registry read, so they override
            ' any stored setting. Demo mode starts on and is switched off only when the licence
            ' disallows it.
            IsDemoMode = True
            If Not AppSettings.AllowOffline Then
                IsOfflineMode = False
            End If
            If Not AppSettings.AllowDemo Then
                IsDemoMode = False
            End If
            If Not AppSettings.AllowBatch Then
                IsBatchMode = False
            End If
            If Not AppSettings.AllowHighlight Then
                IsHighlightEnabled = False
            End If
            ' The licence clears CloudScannerType even after the registry read and the clamp
            ' above.
            If Not AppSettings.AllowCloudScanner Then
                CloudScannerType = 0
            End If
            If Not AppSettings.AllowConfigFile Then
                IsConfigLoaded = False
            End If

            ' A CRS licence turns CRS on whatever the stored option says. It also records the
            ' marker value in the key-value store and loads the page table.
            IsCrsLicensed = AppSettings.HasCrsLicense
            If IsCrsLicensed Then
                IsCrsEnabled = True
                Dim objStore As KeyValueStore = New KeyValueStore()
                ' The marker is written on every load while the licence is present.
                objStore.SetValue(StringTable.GetString2(227512), 1)
                objStore = Nothing
                ' LoadPageTable runs only with a CRS licence. Without one, the page table is not
                ' loaded here.
                LoadPageTable()
            End If

            ' This second query overwrites the LastCloudSync value read earlier.
            LastCloudSync = DatabaseModule.QueryString(StringTable.GetString2(227516))

            ' ContactPriority only selects which style codes ApplyPaletteColors reads. The palette
            ' itself is not changed here, so the colour fields are refreshed from whatever palette
            ' is current.
            ApplyPaletteColors(ContactPriority)

            ' Contact details are keyed by gEnumUnitStatus values. Unknown types are ignored, and
            ' for a repeated type the last row wins.
            strSql = StringTable.GetString2(227520)
            ' A new command, with its text and connection given to the constructor, replaces the
            ' reused one. CommandType defaults to Text.
            rsLoadINI = New SqlCommand(strSql, DbConnection)
            rdLoadINI = rsLoadINI.ExecuteReader

            Do While rdLoadINI.Read
                ' The type column is compared with each gEnumUnitStatus member, and each status
                ' fills a different contact field from its own column.
                Select Case rdLoadINI(StringTable.GetString2(227524))
                    Case gEnumUnitStatus.Open
                        ContactName = rdLoadINI(StringTable.GetString2(227528))
                    Case gEnumUnitStatus.Pending
                        ContactPhone = rdLoadINI(StringTable.GetString2(227532))
                    Case gEnumUnitStatus.Assigned
                        ContactFaxNumber = rdLoadINI(StringTable.GetString2(227536))
                    Case gEnumUnitStatus.InProgress
                        ContactAddress = rdLoadINI(StringTable.GetString2(227540))
                    Case gEnumUnitStatus.OnHold
                        ContactCity = rdLoadINI(StringTable.GetString2(227544))
                    Case gEnumUnitStatus.Completed
                        ContactState = rdLoadINI(StringTable.GetString2(227548))
                    Case gEnumUnitStatus.Closed
                        ContactZip = rdLoadINI(StringTable.GetString2(227552))
                    Case gEnumUnitStatus.Archived
                        ContactCountry = rdLoadINI(StringTable.GetString2(227556))
                End Select
            Loop
            ' The reader is closed before the loaders below run, so the shared connection has no
            ' open reader while they work.
            rdLoadINI.Close()

            ' These four loaders run in this order after all option, registry and licence values
            ' are in place. An exception escaping any of them skips the rest of the method.
            LoadNodeTables()
            LoadRemainingDays()
            LoadGracePeriod()
            LoadReportTable()

            If AppSettings.ShowParameters Then
                ' ScannerProfile is rebuilt only in this mode; otherwise it keeps its earlier
                ' value.
                ScannerProfile = StringTable.GetString2(227560) & BranchName & StringTable.GetString2(227564)
            End If

            ' The literal 6 is appended directly to the query text, and only whether rows exist is
            ' used.
            strSql = StringTable.GetString2(227568) & 6
            IsHeaderRepeated = DatabaseModule.QueryHasRows(strSql)

            strSql = StringTable.GetString2(227572)
            ' Only whether the query returns any row matters.
            IsBorderless = DatabaseModule.QueryHasRows(strSql)

            ' The three images come from the project resources; ErrorIcon is taken from the Email
            ' resource.
            PrintImage = My.Resources.Print
            ScanImage = My.Resources.Preview
            ErrorIcon = My.Resources.Email

            ' Images are added in this order, so print, preview and email sit at index 0, 1 and 2.
            ' Each is scaled to 32 by 32.
            ToolbarIcons = New ImageList
            ToolbarIcons.ImageSize = New Size(32, 32)
            ToolbarIcons.Images.Add(PrintImage)
            ToolbarIcons.Images.Add(ScanImage)
            ToolbarIcons.Images.Add(ErrorIcon)

            ' This is the last database call in the method. An error here still leaves every field
            ' above it loaded.
            DatabaseModule.UpdateStatusFlag()

            If AppSettings.ShowParameters Then
                ' Both texts join a folder resolved above with BranchName, so those folders must
                ' be settled before this point.
                LastMessage = GuestImageFolder & StringTable.GetString2(227576) & BranchName & StringTable.GetString2(227580)
                StatusText = PictureFolder & StringTable.GetString2(227584) & BranchName & StringTable.GetString2(227588)
            End If

        Catch exSql As SqlException
            ' SQL errors and other errors are reported separately and neither is rethrown. Startup
            ' continues with whatever values were set before the failure.
            HandleError(_errorPrefix & StringTable.GetString2(227592), exSql.Message, "")
        Catch ex As Exception
            HandleError(_errorPrefix & StringTable.GetString2(227596), ex.Message, "")
        Finally
            ' The reader and command are released on every path. The shared DbConnection is left
            ' open.
            If Not IsNothing(rdLoadINI) Then
                If Not rdLoadINI.IsClosed Then rdLoadINI.Close()
                rdLoadINI = Nothing
            End If
            If Not IsNothing(rsLoadINI) Then
                rsLoadINI.Parameters.Clear()
                rsLoadINI = Nothing
            End If
            ' The registry key is closed here even when a later step failed after it was opened.
            ' When the key was missing, osRegistry is Nothing and nothing is closed.
            If Not IsNothing(osRegistry) Then
                osRegistry.Close()
                osRegistry = Nothing
            End If
        End Try
    End Sub


#End Region


End Module
