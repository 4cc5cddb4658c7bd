' The setting enums that GeneralSettingsForm reads with: they
' follow 002's gEnum* style (a stored flag "1" is Yes).
Public Enum gEnumSettingCode
    ''' <summary>
    ''' No member of gEnumSettingCode is given a value, so each takes its position counted from 0:
    ''' OccupancyTaxCode is 0, SalesTaxCode is 1, and CRSAutoBookingToReservation, the 163rd member,
    ''' is 162. Inserting, removing or reordering a member shifts every later number, so a code that
    ''' was stored or passed as a number would then name a different setting; new members keep the
    ''' old numbers only when they are added at the end.
    ''' </summary>
    OccupancyTaxCode
    SalesTaxCode
    CountryCode
    CountryAliasCode
    StateCode
    ZipCode
    CurrencyCode
    FranchiseFolioTitle
    ShowGuestSearchHistory
    ShowGuestDataVerification
    RateApplyOption
    FinancialYearFrom
    NumberFormat
    GuestTitle
    UnitTitle
    PlanTypeTitle
    MeasurementUnit
    UserSelectedGuestListInfoType
    DiscountPercentage
    FolioNoOption
    FolioNumber
    FolioPrefix
    CompliFolioNoOption
    CompliFolioPrefix
    CompliFolioNumber
    FolioPrefixRes
    CompliFolioNoOptionRes
    CompliFolioPrefixRes
    CompliFolioNumberRes
    FolioNoOptionRes
    FolioNumberRes
    FolioPrefixBooking
    CompliFolioNoOptionBooking
    CompliFolioPrefixBooking
    CompliFolioNumberBooking
    FolioNoOptionBooking
    FolioNumberBooking
    FolioNoOptionGroup
    FolioPrefixGroup
    FolioNumberGroup
    ReceiptType
    ReceiptNumber
    AutomaticDepositOpening
    AutomaticRentCharging
    BusinessSourceInvoiceOption
    BusinessSourceInvoicePrefix
    BusinessSourceInvoiceNumber
    OnlineCreditCardType
    CreditCardOnline
    CreditCardService
    XChargeTimeOutPeriod
    XChargeTransactionFilePath
    SlimCDServerName
    SlimCDClientID
    SlimCDSiteID
    SlimCDPriceID
    SlimCDPassword
    SlimCDKey
    CreditCardValidation
    AskPaymentOnCheckIn
    CapitalizeGuestInfo
    GuestNameProperCase
    ExpressCheckin
    ExpressCheckOut
    ShowStayover
    IdDriverLicenceCheck
    CreditCardCheck
    WriteLog
    MinimumRentalAge
    FlashStayOver
    FlashDelinquentBalance
    LockDaysAfter
    RememberRate
    RememberUnitNumber
    PermitCheckOut
    GroupCheckIn
    DetailedTaxReceipt
    SelectAvailableUnit
    AutoAtNew
    IsWakeupCall
    IsSysDateWakeupCall
    VirtualUnit
    UseAvailableUnit
    UseAvailableUnitAutoSelect
    ExpressPayment
    MicroUnit
    TimeDifference
    MicroUnitText
    DefaultPlanType
    DefaultDays
    BookingAvailable
    AutoCompleteUserName
    SoundFilename
    TaxInclusive
    UseZipCodeFile
    GuestCheckInCheck
    GuestCheckOutCheck
    UnitCheck
    GuestPaymentCheck
    Path
    BusinessSourceCheck
    UnitTransferCheck
    ReservationCheck
    MultipleCurrency
    DisplaySmokingCheck
    DisplayNonSmokingCheck
    MsgCheckIn
    MsgCheckInUpdate
    MsgReservation
    MsgReservationUpdate
    MsgCheckOut
    IsAutoNewDayDate
    PromptNewDayDate
    NewDayAfter
    PropertyCheckInTime
    PropertyCheckOutTime
    BlinkingTime
    BackgroundColour
    TextColour
    ShiftXAmount
    GuestInvoiceOption
    AllowExpCredicardPayment
    AuthorizePer
    CheckInChargeType
    EmailOn
    MailDomain
    MailPassword
    MailPortNo
    MailServerName
    MailUserName
    MailSSL
    DisplayHandicappedImage
    DisplayPetImage
    BackupPath
    BackupPath2
    FlatRateTaxPerDay
    FlatRateTaxPerStay
    DisplayDirtyUnitForReservationAndCheckIn
    RefundDipositOnCheckOut
    NoOfYear
    ReportFontSize
    ReportExportPath
    ELTETIXReportPath
    ReportEmailAddress
    PrintNewdayReportOnClosingNewDay
    EmailNewdayReportOnClosingNewDay
    QuoteChange
    GuestNameHouseKeeping
    FromBalance
    ToBalance
    EmailErrorsToZALDETIASupport
    NeedMultipleUnitStay
    BWCheckInTime
    VacantCleanAsAvailableUnit
    VacantDirtyAsAvailableUnit
    DownloadBooking
    DownloadBookingEmail
    DownloadBookingPath
    IsAmountReceivedDenomination
    AllowCheckOutWithAuthorizedPayment
    SettingRateType
    ShowUnitTypeForeColor
    CRSAutoBookingToReservation
End Enum

''' <summary>
''' These Yes/No enums all have the same shape, with No at 0 and Yes at 1. A stored flag "1"
''' converts to Yes and "0" to No. Any other stored number also converts without error, but it
''' matches neither name.
''' </summary>
Public Enum gEnumRateTypeYesNo
    No = 0
    Yes = 1
End Enum

Public Enum gEnumAllowCheckOutWithAuthorizedPayment
    No = 0
    Yes = 1
End Enum

Public Enum gEnumCRSAutoBookingToReservation
    No = 0
    Yes = 1
End Enum

Public Enum gEnumEmailErrorsToZALDETIASupport
    No = 0
    Yes = 1
End Enum

Public Enum gEnumGuestNameHouseKeeping
    No = 0
    Yes = 1
End Enum

Public Enum gEnumIsAmountReceivedDenomination
    No = 0
    Yes = 1
End Enum

Public Enum gEnumNeedMultipleUnitStay
    No = 0
    Yes = 1
End Enum

Public Enum gEnumShowUnitTypeForeColor
    No = 0
    Yes = 1
End Enum

Public Enum gEnumVacantCleanAsAvailableUnit
    No = 0
    Yes = 1
End Enum

Public Enum gEnumVacantDirtyAsAvailableUnit
    No = 0
    Yes = 1
End Enum

' Each position of the stored flags string is "1" when that item is listed.
Public Enum gEnumGuestListInfoType
    Rent = 1
    OtherCharges = 1
    OccupancyTax = 1
    SalesTax = 1
End Enum

''' <summary>
''' SALE is 0, which is the value a variable of this type holds before it is assigned, so an unset
''' card type reads as SALE.
''' </summary>
Public Enum gEnumCreditCardType
    SALE = 0
    AUTHORIZATION = 1
End Enum

''' <summary>
''' mdTrue is 1, but a Boolean True converts to the Integer -1, so a Boolean has to be mapped with a
''' condition rather than cast to reach mdTrue.
''' </summary>
Public Enum enumELTETIXTrueFalse
    mdFalse = 0
    mdTrue = 1
End Enum

''' <summary>
''' The only member is 1, so 0, the default of an unassigned variable of this type, has no name
''' here.
''' </summary>
Public Enum gEnumStandardFalseValues
    rdBtnpercentage = 1
End Enum

''' <summary>
''' RememberRateText is given no value, so it is 0, which is also the default of an unset variable
''' of this type.
''' </summary>
Public Enum gEnumELTETIXSettingCode
    RememberRateText
End Enum

' The kind of a unit, stored as a Byte (UnitModel.Kind). No member is named by the callers.
Public Enum UnitKind As Byte
    ''' <summary>
    ''' Because the underlying type is Byte, only values 0 to 255 fit, and a field that was never
    ''' set reads as Unit.
    ''' </summary>
    Unit = 0
End Enum
