''' <summary>
''' Settings that AppState's own loaders fill and read, and state the forms share through AppState.
''' </summary>
Partial Module AppState
    ''' <summary>
    ''' Fields of a Module are implicitly Shared, so each field here exists once per application
    ''' domain, and every form that reads or writes it sees the same value. FileNameLength, like
    ''' every Integer field in this module, reads as 0 until something assigns it.
    ''' </summary>
    Public FileNameLength As Integer
    ''' <summary>
    ''' Each String field in this module is initialized to "" rather than left as Nothing. Reading
    ''' one before assignment therefore gives an empty string, and calls such as .Length or .Trim do
    ''' not throw. Assigning Nothing later brings back the Nothing case.
    ''' </summary>
    Public PrintRange As String = ""
    Public DisplayFormat As String = ""
    ''' <summary>
    ''' FilterMode starts at 0. A Select Case or comparison on it before assignment takes whatever
    ''' branch handles 0.
    ''' </summary>
    Public FilterMode As Integer
    Public FilterValue As String = ""
    ''' <summary>
    ''' Every Boolean field here starts as False, so each flag is off until code sets it;
    ''' IsPrintDirect is off at startup.
    ''' </summary>
    Public IsPrintDirect As Boolean
    ''' <summary>
    ''' ScanLimit is 0 until assigned. A loop such as For i = 1 To ScanLimit runs zero times at that
    ''' default.
    ''' </summary>
    Public ScanLimit As Integer
    Public IsGroupable As Boolean
    Public IsResizable As Boolean
    Public IsDeskewed As Boolean
    Public IsAutoCrop As Boolean
    Public IsBlankRemoved As Boolean
    Public SignatureText As String = ""
    Public PageStart As Integer
    Public PageOffset As Integer
    Public IsCrsEnabled As Boolean
    Public IsCodePrefixed As Boolean
    Public IsAlertEnabled As Boolean
    Public IsAlertSound As Boolean
    Public IsAlertAutoClose As Boolean
    ''' <summary>
    ''' CurrentNumber and DefaultNumberFormat hold text, not numbers. Converting the "" default with
    ''' CInt or Integer.Parse throws, while Integer.TryParse returns False.
    ''' </summary>
    Public CurrentNumber As String = ""
    Public DefaultNumberFormat As String = ""
    Public IsBatchMode As Boolean
    Public IsArchiveMode As Boolean
    Public SyncInterval As Integer
    Public IsSyncEnabled As Boolean
    Public CodeLimit As Integer
    Public IsSequenceManual As Boolean
    ''' <summary>
    ''' BaseFontSize is a Single that starts at 0.0. System.Drawing.Font throws ArgumentException
    ''' for an em size of zero or less, so a font built from this field before assignment fails.
    ''' </summary>
    Public BaseFontSize As Single
    Public IsCompactView As Boolean
    Public StatusFormat As String = ""
    Public IconName As String = ""
    Public StatusName As String = ""
    Public StatusHeight As Integer
    ''' <summary>
    ''' ViewFlags(3) gives an upper bound of 3, so the array has four Integer elements, indexed 0 to
    ''' 3, all 0 at start. Index 4 throws IndexOutOfRangeException. The array is created once when
    ''' the module initializes, and a caller holding the reference sees later element writes, but
    ''' not a ReDim, which replaces the array.
    ''' </summary>
    Public ViewFlags(3) As Integer
    Public PollInterval As Integer
    Public ConfigVersion As Integer
    ''' <summary>
    ''' PrintImage is Nothing until assigned. Because it is a Shared field, any Image stored here
    ''' stays referenced until the field is reassigned or cleared.
    ''' </summary>
    Public PrintImage As Image
    ''' <summary>
    ''' Both rate fields are Doubles starting at 0.0. Any amount multiplied by them gives 0 until
    ''' they are set; for example, 150.0 * LateAdditionalRate is 0.0.
    ''' </summary>
    Public LateAdditionalRate As Double
    Public LateOtherRate As Double
    ''' <summary>
    ''' These DataTable fields are Nothing until assigned, so reading .Rows or .Select on either
    ''' before then throws NullReferenceException.
    ''' </summary>
    Public dtRefTab As DataTable
    Public dtCodeSign As DataTable
    Public gblnBetaVersion As Boolean
    Public IsLookupBinding As Boolean
    ''' <summary>
    ''' StoredValues is the only collection here built at declaration, so it is never Nothing unless
    ''' reassigned. Add with a key already present throws ArgumentException, while assigning through
    ''' the indexer overwrites the value. Reading a missing key through the indexer throws
    ''' KeyNotFoundException; TryGetValue returns False instead. Nothing in these declarations
    ''' serializes access from more than one thread.
    ''' </summary>
    Public StoredValues As New Dictionary(Of Integer, String)
    Public PrinterIndex As Integer
    ''' <summary>
    ''' AccessDate, like BaseDate, CurrentDate and WorkingDate, keeps a date as text. No field in
    ''' this module is typed Date, so each reader parses or formats it itself, and Date.Parse("")
    ''' throws FormatException.
    ''' </summary>
    Public AccessDate As String = ""

    ' State that the forms share through AppState under these names. No loader in the repo fills
    ' them, so each keeps its default until a form sets it.
    Public aaba As Object
    ''' <summary>
    ''' Object fields accept a value of any type and hold Nothing until assigned. A reader has to
    ''' cast, or rely on late binding, to use the stored value's members, and a wrong cast fails
    ''' only at run time with InvalidCastException.
    ''' </summary>
    Public aaby As Object
    Public aaca As Object
    Public aacs As Object
    ''' <summary>
    ''' aadi is the only one of these four-letter fields typed String, so it starts as "" while the
    ''' others start as Nothing.
    ''' </summary>
    Public aadi As String = ""
    Public aaig As Object
    Public aalt As Object
    Public aams As Object
    Public aany As Object
    Public aape As Object
    Public aapl As Object
    Public ColumnSortOrder As Object
    Public aaut As Object
    Public AccessDbPassword As String = ""
    ''' <summary>
    ''' AccessLevel is 0 until assigned. A comparison such as AccessLevel &gt;= 1 is False at that
    ''' default.
    ''' </summary>
    Public AccessLevel As Integer
    Public AccessLevels As Object
    Public AccessPassword As String = ""
    Public AccountGroup As Object
    Public ActivityLevel As Integer
    Public ActivityStyle As Object
    Public AdvanceDays As Integer
    Public AllowAddLookup As Boolean
    Public AllowBackgroundChange As Boolean
    Public AllowChrome As Boolean
    Public AllowExpressCheckIn As Boolean
    Public AllowFolioEdit As Boolean
    Public AllowFormsChrome As Boolean
    Public AllowGridDrillDown As Boolean
    Public AllowUnassigned As Boolean
    Public ApiName As String = ""
    Public AppBaseTechID As Integer
    Public AppInfo As Object
    Public ArrExchangedRate As Object
    Public ArrivalDateKey As String = ""
    Public AutoFolioNumbering As Boolean
    Public AutoProperCase As Boolean
    Public BackupMode As Integer
    Public BankType As Integer
    Public BaseCurrencySign As String = ""
    Public BaseDate As String = ""
    Public BaseUri As String = ""
    Public blnCBLoading As Boolean
    Public blnCoreCFFlag As Boolean
    Public blnLookupReLoad As Boolean
    Public blnPayOfline As Boolean
    Public BlockUnitRight As Integer
    Public BookingRulesEnabled As Object
    Public boolConvertCurrencyToLocal As Boolean
    Public boolPaymentLoading As Boolean
    ''' <summary>
    ''' BusinessDate is Object rather than Date, so it can hold Nothing, which a Date field cannot.
    ''' CDate(Nothing) gives the default Date, midnight on 1 January of year 1, not an error.
    ''' </summary>
    Public BusinessDate As Object
    ''' <summary>
    ''' Color is a structure, so this field starts as Color.Empty: all four ARGB components are 0
    ''' and IsEmpty is True.
    ''' </summary>
    Public CalendarSelectionColor As Color
    Public CancellationDate As Object
    Public CancelReservationMode As Integer
    Public CancelReservationRight As Boolean
    Public CancelResLetter As Boolean
    Public CancelResLetterState As Boolean
    Public CanMakeClean As Boolean
    Public CanMakeVacant As Boolean
    Public CaptureDelayTime As Object
    Public CardGatewayId As Integer
    Public CardProcessingMode As Integer
    Public ChargeCodeText As String = ""
    Public ChartDisplayType As Integer
    Public CheckInDateText As String = ""
    Public CheckInFailureMode As Integer
    Public CheckoutOriginatorId As Integer
    Public CleanStatusText As String = ""
    Public ClickedRow As Object
    Public ClientCode As String = ""
    Public CommandAreaID As Integer
    Public CompanyCode As String = ""
    Public CompanyID As Integer
    Public ConfigCaption As String = ""
    Public ConnectionMode As Integer
    Public ContactLine As String = ""
    Public CreditCardCheck As Object
    Public CreditCardCount As Integer
    Public CreditCardMode As Integer
    Public CreditCardPaymentType As Integer
    Public CurrencyFormat As String = ""
    Public CurrencyName As String = ""
    Public CurrencySymbol As String = ""
    Public CurrentContextId As Integer
    Public CurrentUserId As Integer
    Public CurrentDate As String = ""
    Public CurrentDateString As String = ""
    Public CurrentDateStringFormat As String = ""
    Public CurrentDateText As String = ""
    ''' <summary>
    ''' CurrentDateTime, CurrentPeriod and the other Object-typed date values start as Nothing,
    ''' unlike the String date fields beside them, which start as "". A test for "not set" therefore
    ''' differs between the two kinds: Is Nothing for these, = "" for the strings.
    ''' </summary>
    Public CurrentDateTime As Object
    Public CurrentFolioFile As String = ""
    Public CurrentInDate As String = ""
    Public CurrentMonthName As String = ""
    Public CurrentPeriod As Object
    Public CurrentPropertyId As Integer
    Public CutoffDate As Object
    Public DatabasePasswordSuffix As String = ""
    Public DatabaseProvider As String = ""
    Public DatabaseType As Integer
    Public DayTypes As Object
    Public DbPassword As String = ""
    Public DefaultAddonRate As Object
    Public DefaultBuildingId As Integer
    Public DefaultDailyTax As Object
    Public DefaultDiscountIsPercent As Object
    Public DefaultExtraRate As String = ""
    Public DefaultFeeValue As String = ""
    ''' <summary>
    ''' DefaultMonth starts at 0, outside the 1 to 12 range. New Date(2000, DefaultMonth, 1) at that
    ''' default throws ArgumentOutOfRangeException.
    ''' </summary>
    Public DefaultMonth As Integer
    ''' <summary>
    ''' DefaultNoOfDays starts at 0, so AddDays(DefaultNoOfDays) at the default returns the same
    ''' date.
    ''' </summary>
    Public DefaultNoOfDays As Integer
    Public DefaultStayTax As Object
    Public DefaultTaxValue As String = ""
    Public DisplayArrivalDate As String = ""
    Public DisplayDeletedCardPayment As Boolean
    Public DisplayFlags As Boolean
    Public eAllowFormChrome As Boolean
    Public EditMenuRight As String = ""
    Public EmployeeType As Integer
    Public EnableMohelRabbiReport As Boolean
    Public ErrorMode As Integer
    Public ExcelReportName As String = ""
    Public ExcludeLineItems As String = ""
    Public FacilityName As String = ""
    Public FDConStr As String = ""
    Public FileNameMode As Integer
    Public FinCatTypes As Object
    Public FocusDay As String = ""
    Public FolioLabel As String = ""
    Public FolioNumberingMode As Integer
    Public FolioTitle As String = ""
    Public FooterText As String = ""
    Public ForceUpperCase As Boolean
    Public FormChromeEnabled As Object
    Public FranchiseCaption As String = ""
    Public FranchiseFolioCaption As String = ""
    Public FranchiseFolioText As String = ""
    Public g_blnHasCRMModule As Boolean
    Public GatewayAccount As Integer
    Public GatewayAddress As String = ""
    Public GatewayConnection As Object
    Public GatewayHost As String = ""
    Public GatewayKey As String = ""
    Public GatewayMode As Integer
    Public GatewayPath As String = ""
    Public GatewayProvider As String = ""
    Public GatewayServer As String = ""
    Public GatewayServiceUrl As String = ""
    Public GatewaySiteUrl As String = ""
    Public GatewaySource As String = ""
    Public GatewayUri As String = ""
    Public GatewayWorkDate As Object
    Public gbln0DiscountAmtEdit As Boolean
    Public gblnCapitalize As Boolean
    Public gblnFormSkinning As Boolean
    Public gblnIAP As Boolean
    Public gblnIsHotelPropertyBB As Boolean
    Public gblnNameProper As Boolean
    Public gblnUseProperCase As Boolean
    Public gCreditCardinCash As Object
    Public GetSwipePeriod As Object
    ''' <summary>
    ''' gintCanAmendFolioNumber is typed String and starts as "", while gintCanChangeFolioNumber
    ''' below it is an Integer starting at 0.
    ''' </summary>
    Public gintCanAmendFolioNumber As String = ""
    Public gintCanChangeFolioNumber As Integer
    Public GridFontHeight As Object
    Public GridFontName As String = ""
    Public GrossLabel As String = ""
    Public gsTermID As Integer
    Public gstrVacant_Ready As String = ""
    Public gstrVaccant_Not_Ready As String = ""
    Public GuestPictureAvailable As Object
    Public HasCustomReceipt As Boolean
    Public HasCustomTitle As Boolean
    Public HasNewPicture As Boolean
    Public HideCancelledItems As Boolean
    Public HotelKey As String = ""
    Public HotelName As String = ""
    Public HtmlReportName As String = ""
    Public IncludeAll As Boolean
    Public IncludeAllItems As Boolean
    Public IncludeExcludedTenders As Boolean
    Public InMultipleEnter As Boolean
    Public IsAutoPlanEnabled As Boolean
    Public IsBindingList As Object
    Public IsBookingEnabled As Boolean
    Public IsBookingEngineEnabled As Boolean
    Public IsBookingModuleEnabled As Boolean
    Public IsBusinessSourceAuthorized As Boolean
    Public IsBusy As Boolean
    Public IsCashbackEnabled As Boolean
    Public IsClearing As Boolean
    Public IsContactListActive As Boolean
    Public IsContactPending As Boolean
    Public IsCustomGuestNamesUsed As Boolean
    Public IsDatabind As Boolean
    Public IsDisableCmbEvents As Boolean
    Public IsDiscountAllowed As Boolean
    Public IsDiscountLocked As Boolean
    Public IsEditing As Boolean
    Public IsEnabledCheckInEntireFloor As Boolean
    Public IsEnabledConfirmation As Boolean
    Public IsEnabledJewishGuest As Boolean
    Public IsEnabledLoadBusinessSourceGroup As Boolean
    Public IsEnabledRateCode As Boolean
    Public IsEnabledReservation As Boolean
    Public IsEnabledTestCard As Boolean
    Public IsFullNameMixedCase As Boolean
    Public IsHourlyCheckEnabled As Boolean
    ''' <summary>
    ''' IsInternetMode is an Integer, not a Boolean. Converted to Boolean, 0 gives False and any
    ''' other value, such as 1, 2 or -1, gives True.
    ''' </summary>
    Public IsInternetMode As Integer
    Public IsLoading As Boolean
    Public IsLoadingLayout As Boolean
    Public IsLoadingList As Object
    Public IsLoadingPages As Boolean
    Public IsLoadingScreen As Boolean
    Public IsNotesFolderEnabled As Boolean
    Public IsOfflinePaymentEnabled As Boolean
    Public IsPaymentSyncEnabled As Boolean
    Public IsPenaltyEnabled As Boolean
    Public IsPeriodCheckEnabled As Boolean
    Public IsPhotoEnabled As Boolean
    Public IsProcessing As Boolean
    Public IsQuotaCheckEnabled As Boolean
    Public IsRangeCheckEnabled As Boolean
    Public IsReadOnly As Boolean
    Public IsRecalculating As Boolean
    Public IsResetFromGuestEdit As Boolean
    Public IsSignatureRequired As Boolean
    Public IsTariffFormOpen As Boolean
    Public IsUpdatingByCode As Boolean
    Public IsUpperCaseInput As Boolean
    Public IsUsageEnabled As Boolean
    Public IsUsageTracking As Boolean
    Public IsWarningActive As Boolean
    Public KeepNameCasing As Boolean
    Public KeyInDetectInterval As String = ""
    Public LineHouseCode As String = ""
    Public LoadIdImage As Object
    Public LockUnitSelection As Boolean
    Public MakeCleanRight As Integer
    Public MakeVacantRight As Integer
    Public MessageBoxIsOpen As Boolean
    Public MessageTokenTwo As Boolean
    Public MicroUnitNoSearch As String = ""
    Public MySetting As String = ""
    Public NameList As String = ""
    Public NewServiceEnabled As Boolean
    Public nmaCancelBooking As Object
    Public nmaDiscountRoom As Object
    Public nmaMyRights As Object
    Public nmaRoomCleaned As Object
    Public nmaRoomMadeVacant As Object
    Public NoShowTime As Object
    Public NotifyMode As Integer
    ''' <summary>
    ''' NumberOfValuesInCollection is Object. Arithmetic on it while it is Nothing treats it as 0
    ''' under late binding, so Nothing + 1 evaluates to 1.
    ''' </summary>
    Public NumberOfValuesInCollection As Object
    Public OfflinePaymentEnabled As Boolean
    Public OptionFlags As String = ""
    Public OrganizationType As Integer
    Public ParameterCheck As Object
    Public PassCount As Integer
    Public PaymentConnectionType As Integer
    Public PaymentDeviceCount As Integer
    Public PaymentGatewayConnection As Object
    Public PaymentGatewayId As Integer
    Public PaymentGatewayMode As Integer
    Public PaymentGatewayName As String = ""
    Public PaymentGatewayType As Integer
    Public PaymentGatewayUrl As String = ""
    Public PaymentsMerchantAccount As Integer
    Public PaymentStationId As Integer
    Public PriceLevel As Integer
    Public PendingUpdateText As String = ""
    Public Permission As Integer
    Public Phone As String = ""
    Public PlainLookAndFeel As Boolean
    Public PreLoadVisitorPicture As Object
    Public PreserveNameCase As Boolean
    Public PreviewValue As String = ""
    Public PricingActive As Boolean
    Public PricingMode As Integer
    Public ProfileSavedStatus As Boolean
    Public RatePermissions As Object
    Public RateSuffix As String = ""
    Public ReferenceCaption As String = ""
    Public ReferenceDateText As String = ""
    Public ReferenceTimeText As String = ""
    Public reportCode As String = ""
    Public ReportFooterText As String = ""
    Public ReportHeaderLine As String = ""
    Public ReportHeading As String = ""
    ''' <summary>
    ''' reportNumber starts at 0 and reportCode at "". A lookup keyed on either before assignment
    ''' uses those values.
    ''' </summary>
    Public reportNumber As Integer
    Public ReportTitle As String = ""
    Public ReservationUnitTypes As String = ""
    Public ReturnOriginatorId As Integer
    Public ReverseMode As Integer
    Public SearchUnitType As String = ""
    Public SecondaryFilterExpression As Object
    Public SecondarySortColumn As Object
    Public SelectedBuildingId As Integer
    Public SelectedDateText As String = ""
    Public SelectedMenuID As Integer
    Public SelfPayOption As Integer
    ''' <summary>
    ''' Separator is Object, so it may hold a Char or a String. Concatenating it with &amp; converts
    ''' either one to text, and Nothing becomes "".
    ''' </summary>
    Public Separator As Object
    Public ServerAddress As String = ""
    Public ServerComputerName As String = ""
    Public ServiceBaseUrl As String = ""
    Public ServiceState As Integer
    Public setbuildid As Integer
    Public ShiftReportEnabled As Object
    Public ShowActivityColor As Boolean
    Public ShowAllRecords As Boolean
    Public ShowAnalysisOptions As Boolean
    Public ShowCashiersReport As Boolean
    Public ShowCredits As Boolean
    Public ShowDepositTab As Boolean
    Public ShowDiscounts As Boolean
    Public ShowIdExpiry As Boolean
    Public ShowManualGiftCertificate As Boolean
    Public ShowReservation As Boolean
    Public ShowShiftBalance As Boolean
    Public ShowStatusColor As Boolean
    Public ShowTimeFields As Boolean
    Public ShowUnitBreak As Boolean
    Public ShowUnitTypeLabel As Boolean
    Public SifConfirmation As Object
    Public SignPad As String = ""
    Public SignPadType As String = ""
    Public SiteId As Integer
    Public sMessageBoxShowAgain As Boolean
    Public StatusColumnCaption As String = ""
    Public StatusUnitText As String = ""
    Public StoreFlag As Boolean
    Public strCheckNumber As String = ""
    ''' <summary>
    ''' strNationalID is typed Integer, so text assigned through conversion, such as "0042", is
    ''' stored as 42 and reads back without its leading zeros. Text longer than Integer's range
    ''' throws OverflowException on conversion.
    ''' </summary>
    Public strNationalID As Integer
    Public SuppressComboEvents As Boolean
    Public SuppressEvents As Boolean
    Public SwipeStringInterval As String = ""
    Public SwipeStringProcInterval As String = ""
    Public SystemDateText As String = ""
    Public TaxClaimable As Object
    Public TaxInclusiveEffectiveDate As Object
    Public TemplateId As Integer
    Public TempUnitName As Object
    Public TenantCaption As String = ""
    Public TerminalId As Integer
    Public TodayText As String = ""
    Public TrackUsage As Boolean
    Public TransStatusValue As String = ""
    Public TranTypeStatus As Object
    Public UpperCaseGuestNames As Boolean
    Public UpperCaseInput As Boolean
    Public UseCategoryColors As Boolean
    Public UseFormChrome As Boolean
    Public UseNotesFolder As Boolean
    Public UseProperCase As Boolean
    Public UseProperCaseNames As Boolean
    Public UseRateRange As Boolean
    Public UserGroupId As Integer
    Public UserName As String = ""
    Public UseUpperCase As Boolean
    ''' <summary>
    ''' VACANT_CLEANED and VACANT_CLN are ordinary variables, not constants, despite their
    ''' upper-case form. Both start as Nothing and any code can reassign them.
    ''' </summary>
    Public VACANT_CLEANED As Object
    Public VACANT_CLN As Object
    Public VacantOptionMode As Integer
    Public VacantStatusText As String = ""
    Public VehicleStatusCaption As String = ""
    Public WebServiceUrl As String = ""
    Public WorkingDate As String = ""
    Public ClosingTime As Object
    Public DefaultDate As Object
    Public LocalCurrency As String = ""
    ''' <summary>
    ''' OfflinePaymentLimit and intNoOflineCredentials start at 0. A check such as amount &lt;=
    ''' OfflinePaymentLimit passes only for amounts of 0 or less until a limit is assigned.
    ''' </summary>
    Public OfflinePaymentLimit As Integer
    Public intNoOflineCredentials As Integer
    ''' <summary>
    ''' IsTrainingMode starts as False, like the other Boolean fields, and keeps that value until
    ''' code assigns it.
    ''' </summary>
    Public IsTrainingMode As Boolean
    ''' <summary>
    ''' The usage meter window SubmitUsage reports to. No form of this program is one.
    ''' </summary>
    Private frmMain As Object
End Module
