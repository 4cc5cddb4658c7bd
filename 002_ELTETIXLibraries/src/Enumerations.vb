''' <summary>
''' Members of a module are shared and promoted to the namespace, so code that imports
''' ELTETIX.Libraries can name these enums without the Enumerations prefix.
''' </summary>
Public Module Enumerations

    Public Enum genumSystemMode
        ''' <summary>
        ''' Each value is a separate single bit (64, 128, 256), so no mode equals a sum of the
        ''' others; none is 0, so a mode variable left unassigned holds 0, which matches no
        ''' member.
        ''' </summary>
        StandAlone = 64
        Server = 128
        Client = 256
    End Enum

    ''' <summary>
    ''' Enum to account for type of folio to be printed 
    ''' </summary>
    Public Enum gEumPrintFolioPriority
        ''' <summary>
        ''' Both is 3, the bitwise Or of CheckIn and CheckOut; None is 4 rather than 0, so an
        ''' unassigned variable of this type holds 0 and is none of these members.
        ''' </summary>
        CheckIn = 1
        CheckOut = 2
        Both = 3
        None = 4
    End Enum

    ''' <summary>
    ''' Enum for Scan shell type 
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumScanShell
        ZALDETIADeveloper = -1
        None = 0
        ScanShell800 = 1
        ScanShell1000 = 2
        SnapShell = 3
        SnapShellPassport = 4
        ScanShell800DXN = 5
        Passport = 6
        Standard = 7
        ZALDETIAScanWEB = 8
    End Enum


    ''' <summary>
    ''' enum to save the settings of guest list and type of guest infomation enable
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumGuestSettings
        ''' <summary>
        ''' Values are implicit from 1 up to NewsPaper at 32, with no member for 0; inserting a
        ''' member renumbers everything after it.
        ''' </summary>
        Title = 1
        FirstName
        MiddleName
        LastName
        Suffix
        BirthDate
        Gender
        Nationality
        LetterGreeting
        AddressGreeting
        Designation
        Department
        Company
        Business
        Business2
        BusinessFax
        Home
        Home2
        HomeFax
        Mobile
        Other
        OtherFax
        BusinessAddress
        HomeAddress
        OtherAddress
        EMail
        EMail2
        EMail3
        CreditCard
        OtherDocument
        Vehicle
        NewsPaper
        Addres
        Address2
        Address3
        AliasName1
        Alias_Pswd
        Cell_Phone
        Cell_phone_2
        Company_Phone
        Company_phone2
        DBA
        EIN
        Email_Other
        FullName
        ID
        MiddleInitial
        Passport
        Pswd_Other1
        Pswd_Other2
        Username
        Username_Pswd
        Vehicle_Detail
        home_Phone
        home_email
        work_email
        work_phone1
        work_phone2
        work_phone3
        work_phone4
    End Enum

    ''' <summary>
    ''' Enum to get the column of listview
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumListViewColumn
        ''' <summary>
        ''' Implicit values 1 through 31 (UnitShortType); adding a column anywhere but the end
        ''' changes the number of every column after it.
        ''' </summary>
        UnitType = 1
        UnitShortName
        UnitName
        FirstName
        LastName
        DateIn
        DateOut
        TotalCharges
        AmountPaid
        BalanceAmount
        Remarks
        CheckInRemarks
        InHouseRemarks
        CheckOutRemarks
        PaymnentRemarks
        GuestRemarks
        UnitComments
        FolioNo
        NoOfDays
        TotalGuest
        Address
        PhoneNo
        MobileNo
        Email
        Company
        AuthAmount
        CreditCard
        DriverLicense
        Vehicle
        Passport
        UnitShortType
        gDisplay_Grid
        gDisplay_Location
    End Enum

    ''' <summary>
    ''' Enum created to specify the process
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumProcess

        ''' <summary>
        ''' None is -1, so 0, the value of an unassigned variable of this type, means Vacant.
        ''' </summary>
        None = -1
        Vacant = 0
        CheckIn = 1
        Reservation = 2
        Booking = 3
        CheckOut = 4
        Cleaned = 5

        DIRTY = 6
        GuestReg = 7
        Ledger = 8
        MainGuestReg = 9
        Modifica = 10
        ModificadoPor = 11
        OWED = 12
        OccupancyReg = 13
        PAID = 14
        PROSPECT = 15
        PnR = 16
        Produccion = 17
        Settlement = 18
        bVOID = 19
    End Enum

    ''' <summary>
    ''' Enum created to specify the billing type
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumPaymentType

        Cash = 1
        Check
        BadDebts
        Discount
        Complimentary
        Visa
        MasterCard
        Discover
        AmericanExpress

        Charges
        Refund
        ePurchaseCard
    End Enum

    ''' <summary>
    ''' Enum for unit status
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumUnitStatus
        None = 0
        VacantReady = 1
        OccupiedClean = 2
        OccupiedDirty = 3
        VacantDirty = 4
        VacantClean = 5
        VacantMaintenance = 6
        ReservationReady = 7
        ReservationBooking = 8
        Deleted = 9
        UpdateData = 10 'special case for flash view window for handling update
        AccDayPayment = 11
        Active = 12
        AllocatedUnit = 13
        Archived = 14
        Assigned = 15
        Available = 16
        Blocked = 17
        CHECKED_IN = 18
        Canceled = 19
        Cancelled = 20
        CheckIn = 21
        CheckedIn = 22
        CheckedOut = 23
        Clean = 24
        Cleaned = 25
        Cleaning = 26
        Closed = 27
        Complete = 28
        Completed = 29
        Consignacion = 30
        Container = 31
        DIRTY = 32
        DUE_OUT = 33
        Departed = 34
        Deployed = 35
        DigV = 36
        DirectComplete = 37
        DirtyCheckOut = 38
        EXDoc = 39
        Empty = 40
        Expired = 41
        Extraviada = 42
        FRLB = 43
        ForwardedOut = 44
        GOOD = 45
        GQ = 46
        Gauged = 47
        Guaranteed = 48
        HOUSEKEEPING = 49
        Hold = 50
        IMPORT_RESERVATION = 51
        IN_HOUSE_GUESTS = 52
        InHouse = 53
        InMaintenance = 54
        InProgress = 55
        InTransit = 56
        Invetario = 57
        IsNotAvailable = 58
        MISSED = 59
        MISSING = 60
        Maintenance = 61
        MonthlyPayment = 62
        Moved = 63
        NWID = 64
        NoShow = 65
        Not_Refusal = 66
        OFFLEASE = 67
        OK = 68
        OPNU = 69
        OUT = 70
        OUTOFORDER = 71
        OUTOFSERVICE = 72
        Occupied = 73
        Occupied_Blocked = 74
        Occupied_NotReady = 75
        OnCannibal = 76
        OnHire = 77
        OnHold = 78
        OnLocation = 79
        Open = 80
        Packed = 81
        Pending = 82
        Points = 83
        Probada = 84
        ProbadaPorProspecto = 85
        Promised = 86
        Quarantined = 87
        RESERVED = 88
        Received = 89
        Recuperada = 90
        Rental = 91
        ReservedUnit = 92
        ReturnAndStay = 93
        Transferred = 94
        UnitBalance = 95
        UnitCounts = 96
        Unloaded = 97
        Unpacked = 98
        VACANT = 99
        VACANTINSPECTED = 100
        VACANTUNCLEAN = 101
        Vacant_Gone = 102
        Vacant_Habitable = 103
        Vacant_NeedsMaint = 104
        Vacant_Not_Ready = 105
        VentaProbada = 106
        Wait = 107
        WorkingInProgress = 108
        ctApproved = 109
        ctUnapproved = 110
        enuAdjusted = 111
        enuCheckedOut = 112
        enuInactive = 113
        enuOwned = 114
        enuPrepaid = 115
        enuRented = 116
        gEnumStatusActive = 117
        gEnumStatusRejected = 118
        gEnumStatusUnserviceable = 119
    End Enum

    ''' <summary>
    ''' Enum to select the rate type to be shown
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumRateType

        ''' <summary>
        ''' Starts at 1, unlike gEnumBusinessSourceRate and gEnumPlanTypeRate, which give the
        ''' same names values one lower: AdultRate is 2 here and 1 there.
        ''' </summary>
        BaseRate = 1
        AdultRate
        TeenRate
        ChildRate
        InfantRate
        PetRate

    End Enum

    ''' <summary>
    ''' enum to save the adjustment in rate
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumBusinessSourceRate

        BaseRate = 0
        AdultRate
        TeenRate
        ChildRate
        InfantRate
        PetRate

    End Enum

    ''' <summary>
    ''' enum to save the adjustment in rate
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumBSRateOperation
        'constant for operations for business rates
        PlusAmount = 1
        MinusAmount
        PlusPer
        MinusPer
        PlusEqual
    End Enum

    ''' <summary>
    ''' Enum to get the column of guest list
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumFindGuest

        ''' <summary>
        ''' Values run from 0 to 30 (IssuePlace) by declaration order, so inserting or
        ''' reordering a member moves every later one; new members belong at the end.
        ''' </summary>
        checkBoxColumn = 0
        guestID
        titleName
        firstName
        middleName
        lastName
        suffixName
        homeStreet
        homeCity
        homeState
        homeZip
        homeCountry
        homePhoneCountryID1
        homePhoneCountry1
        homePhoneArea1
        homePhoneNumber1
        homePhoneExtension1
        email1
        gender
        dateOfBirth
        remarkGuest
        dnrReason
        companyName
        nationality
        lastCheckInID
        dnrStatus
        dnrID
        DocumentType
        DocumentNo
        IssuedBy
        IssuePlace

    End Enum

    ''' <summary>
    ''' Enum to get the column of group list
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumFindGroup


        'select group header primary information 
        checkBoxColumn = 0
        ''' <summary>
        ''' Same column names as gEnumFindGuest but at other positions: nationality is 8 here
        ''' and 23 there, homeStreet 9 here and 7 there, because groupName and nationality come
        ''' earlier in this list.
        ''' </summary>
        groupID
        groupName
        titleName
        firstName
        middleName
        lastName
        suffixName
        nationality
        homeStreet
        homeCity
        homeState
        homeZip
        homeCountry
        homePhoneCountryID1
        homePhoneCountry1
        homePhoneArea1
        homePhoneNumber1
        homePhoneExtension1
        email1
        gender
        dateOfBirth
        remarkGuest
        companyName


    End Enum


    ''' <summary>
    ''' Enum to save the information about the control width 
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum controlWidth
        gAliasWidth = 5
        gNameWidth = 50
        gRemarkWidth = 256
        gDescriptionWidth = 512
    End Enum

    'control width fdc
    Public Enum gEnumControlWidthFDC
        ''' <summary>
        ''' The alias, name and description widths match controlWidth; the third slot here is an
        ''' email width of 128 where controlWidth has a remark width of 256.
        ''' </summary>
        gAliasWidth = 5
        gNameWidth = 50
        gEmailWidth = 128
        gDescriptionWidth = 512
    End Enum


    ''' <summary>
    ''' Enum to select whether to print, preview or email
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumPrint

        ''' <summary>
        ''' No explicit values, so Print is 0 and is what an unassigned variable of this type
        ''' holds; Preview is 1 and Email 2.
        ''' </summary>
        Print
        Preview
        Email

    End Enum

    ''' <summary>
    ''' Enum for the product type
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumProductType
        PMS = 1
        Website
        OTA
        GDS

    End Enum

    ''' <summary>
    ''' enum to save the tax link type
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumTaxLink
        OccupancyTax = 0
        OccupancyFlatTaxPerDay
        OccupancyFlatTaxPerStay
        SalesTax
    End Enum

    ''' <summary>
    ''' value to save the tax type
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumTaxType
        ''' <summary>
        ''' OccupancyTax is 1 here but 0 in gEnumTaxLink, while SalesTax is 3 in both, so a
        ''' number cast from one of these enums to the other keeps its meaning only for sales
        ''' tax.
        ''' </summary>
        OccupancyTax = 1
        SalesTax = 3
        FlatRate = 4
        Monthly = 5
        STAX = 6
        Taxing = 7
        aftt_RPT = 8
    End Enum

    ''' <summary>
    ''' Value to save the tax on whether on percentage or currency
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumTaxPercentageOrCurrency
        ''' <summary>
        ''' Percentage is 0 here but 1 in gEnumAuthPercentageType and gEnumDiscountLimitType,
        ''' where currency is 0, so a value must not be cast between this enum and those two.
        ''' </summary>
        IsPercentage = 0
        IsCurrency = 1
    End Enum

    ''' <summary>
    ''' Value to save the tax info
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumTaxInfo
        ''' <summary>
        ''' NoTaxExempt is 0, so an unassigned variable of this type means no exemption.
        ''' </summary>
        NoTaxExempt = 0
        TaxExempt = 1
        PartialTaxExempt = 2
        AdjustedIn = 3
        AdjustedOut = 4
        No_Registered_Day = 5
        NotAdjusted = 6
        Registered_Day_Of_Rate = 7
        Registration_Day_Of_Full_Disount = 8
        Taxed = 9
    End Enum

    ''' <summary>
    ''' enum to save the tax frequency
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumTaxFrequency
        NoFrequency = 0
        TaxPerDay = 1
        TaxPerStay = 2
        Annual = 3
        CustomisableDays = 4
        Daily = 5
        Monthly = 6
        OneTime = 7
        PerEvent = 8
        Periodic = 9
        Quarterly = 10
        Terminal = 11
        Weekly = 12
        Yearly = 13
        aftf_WEEKLY_FRIDAY = 14
        aftf_WEEKLY_MONDAY = 15
        eOneTime = 16
    End Enum

    ''' <summary>
    ''' enum to save whether the authorization is in currency or percentage
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumAuthPercentageType
        CurrencyType = 0
        PercentageType = 1
    End Enum

    ''' <summary>
    ''' enum to get column in guest detail 
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumExtraGuest
        Adult = 0
        Teen = 1
        Child = 2
        Infant = 3
        Pet = 4
    End Enum

    ''' <summary>
    ''' enum to save the type of Discount
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumDiscountLimitType
        CurrencyType = 0
        PercentageType = 1
        Fixed = 2
    End Enum

    'for New day setting 
    Public Enum gEnumPrintReportAtNewDay
        ''' <summary>
        ''' The three subreport entries sit inside the list, so BusinessSourceAgingReport comes
        ''' out as 12; inserting before it changes its value.
        ''' </summary>
        dailyReport = 1
        dailySummaryReport
        dailyBalanceReport
        dailyRentalReport
        dailyCollectionReport
        bookingExpireReport
        HotelStatisticsReport
        LedgerSummaryReport
        'for ledgerSummaryReport Subreport and column
        GuestLedgerSummaryReport
        AccountReceivableLedgerSummeryReport
        AdvanceDepositLedgerSummeryReport
        'End Here subreport column of ledgerSummaryReport 
        BusinessSourceAgingReport

        FrmDailyReport
        frmAgingConsolidated
        frmAgingConsolidatedPortrait
        frmAgingWorksheet
        frmReportByDate
        frmReportOfAuthorizations
        frmReportOfBankReceipts
        frmReportOfCancellations
        frmReportOfCashReceipts
        frmReportOfCharges
        frmReportOfCreditDeleted
        frmReportOfPays
    End Enum

    Public Enum gEnumReportType

        Daily = 1
        Monthly
        Yearly
        crsLog
        flashView
        Room
        Guest
        LedgerSummary
        CancelledReservation
        Booking
        Reservation
        CheckIn
        BusinessSource
        HouseKeeping
        MiscAccounts
        Group
        Chart

    End Enum

    ''' <summary>
    ''' enum for search source
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumSearchSource
        UnitInformation = 0
        WalkingWizard = 1
        SharedGuestWizard = 2
    End Enum

    ''' <summary>
    ''' enum for column of tape chart view
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumTapChartViewColumn
        unitType = 0
        unit = 1
        microUnit = 2
        smokingIcon = 3
        Register = 4
    End Enum

    Public Enum genumPalette
        ProfessionalSystem = 1   'Administrator Palette Field that maps to Vb6 Color Professional 
        ProfessionalOffice2003
        Office2007Blue           'Administrator Palette Field that maps to Vb6 Color Blue
        Office2007Silver 'Administrator Palette Field that maps to Vb6 Color Silver
        Office2007Black  'Administrator Palette Field that maps to Vb6 Color Black
        Office2010Blue
        Office2010Silver
        Office2010Black
        SparkleBlue
        SparkleOrange
        SparklePurple
    End Enum

    ''' <summary>
    ''' enum to get the column in advance guest search
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumAdvanceGuestSearch
        ''' <summary>
        ''' Implicit from 0 up to franchiseFolioNo at 14; order alone sets each value.
        ''' </summary>
        guestID = 0
        FirstName
        MiddleName
        lastName
        UnitName
        CheckInDate
        CheckOutDate
        DocumentType
        DocumentNo
        Dnr
        checkInID
        resID
        documentTypeID
        zaldetiaPGDocumentID
        franchiseFolioNo
    End Enum

    ''' <summary>
    ''' Enum for the address fields
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum enAddress
        ''' <summary>
        ''' Three blocks of five, each in the order street, city, state, zip, country; value =
        ''' block × 5 + field, where block is gEnumAddressType minus 1 (Business 1 → 0, Home 2 →
        ''' 5, Other 3 → 10), so homeZip = 5 + 3 = 8.
        ''' </summary>
        businessStreet = 0
        businessCity = 1
        businessState = 2
        businessZip = 3
        businessCountry = 4
        homeStreet = 5
        homeCity = 6
        homeState = 7
        homeZip = 8
        homeCountry = 9
        otherStreet = 10
        otherCity = 11
        otherState = 12
        otherZip = 13
        otherCountry = 14
    End Enum

    ''' <summary>
    ''' enum for the action on reservation or booking
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum genumResActiveCancel
        ''' <summary>
        ''' Reservation actions run 1 to 4 and the booking actions repeat that order at 5 to 8,
        ''' so each booking action is its reservation action plus 4 (EditRes 3, EditBooking 7);
        ''' the copy actions 9 and 10 stand outside that pattern.
        ''' </summary>
        None = 0
        CancelRes = 1
        ActivateRes = 2
        EditRes = 3
        DeleteRes = 4
        CancelBooking = 5
        ActivateBooking = 6
        EditBooking = 7
        DeleteBooking = 8
        CopyRes = 9
        CopyBooking = 10
    End Enum

    Public Enum gEnumBusinessType 'after this more business type to be added later
        ''' <summary>
        ''' Hotel_Motel is 0 and so is the value of an unassigned variable of this type.
        ''' </summary>
        Hotel_Motel = 0
        ServiceApt = 1
        OfficeBuilding = 2
        CruiseShip = 3
        MotherBabyResort = 4
        Chiropractic = 5
        Corporate = 6
        Hospital = 7
        Hotel = 8
        LawFirm = 9
        Medical = 10
        Ship = 11
        Timeshare = 12
        Tour = 13
        Traveling = 14
    End Enum


    ''' <summary>
    ''' enum to get the column in guest detail if file import
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumGuestInformationCardScan
        ''' <summary>
        ''' Only FullName (0) and Address (1) hold the same values as in enGuestInformation;
        ''' every other shared name sits at a different number, and CardScanner has no
        ''' counterpart there.
        ''' </summary>
        FullName = 0
        Address = 1
        City = 2
        ZipCode = 3
        State = 4
        Country = 5
        Gender = 6
        CardScanner = 7
        FirstName = 8
        LastName = 9
        MiddleName = 10
        IDNumber = 11
        LicenseNumber = 12
        DateOfBirth = 13
        IDExpiryDate = 14
        CardType = 15
    End Enum


    ''' <summary>
    ''' enum to save the group name and column in guest detail if file import
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumGuestDetailGroup
        NameDetails = 1
        CompanyDetails = 2
        PhoneDetails = 3
        AddressDetails = 4
        EmailDetails = 5
        DocumentDetails = 6
        VehicleDetails = 7
        NewsPaperDetails = 8
        _Offence = 9
    End Enum

    ''' <summary>
    ''' enum to get the rate type 
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumPlanTypeRate
        ''' <summary>
        ''' Each rate here is one above the matching guest kind in gEnumExtraGuest: Adult 0
        ''' gives AdultRate 1, Pet 4 gives PetRate 5; BaseRate 0 has no guest kind.
        ''' </summary>
        BaseRate = 0
        AdultRate = 1
        TeenRate = 2
        ChildRate = 3
        InfantRate = 4
        PetRate = 5
    End Enum
    ''' <summary>enum to select the authorization status
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumAuthorizeStatus
        ''' <summary>
        ''' DirectSales is 0, the value an unassigned variable of this type holds.
        ''' </summary>
        DirectSales = 0
        AuthorizeOnly = 1
        AuthorizeToSale = 2
        Approved = 3
        Authorize = 4
        AuthorizeNext = 5
        Authorized = 6
        Current = 7
        Declined = 8
        None = 9
        NotAuthorized = 10
        Open = 11
        Pending = 12
        Reject = 13
        Reversal = 14
        Sale = 15
        Voided = 16
        gDecline = 17
    End Enum

    ''' <summary>
    ''' enum for various Reports
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumExpenseManagementReports
        'Accounts payable reports
        AccountsPayableByPaymentType
        AccountsPayableByCategory

        ''' <summary>
        ''' Values are implicit from 0, so the payable reports are 0 and 1 and the receivable
        ''' reports follow at 2 to 4.
        ''' </summary>
        DailyAccountsReceivable
        AccountsReceivableByPaymentType
        AccountsReceivableByCategory

    End Enum

    'enum for Buttons in Notecontrol
    Public Enum gEnumNotice
        folioNoticeChekIn = 1
        folio1NoticeChekIn
        folio2NoticeChekIn
        folioNoticeRes
        folioNoticeDirectBilling
        folioNoticeGroup
        folioNoticeRegistration
        folioNoticeResConfirmation
        thankYouMsgRes
        thankYouMsgChekIn
        thnakYouMsgGroup
        PaymentMessage
        OtherChargesMessage
        RentalChargesMessage
        ReservationConfirmationEmail
        BillingNotice
        ePaymentReport
    End Enum

    'enum for for sending monthly reports Folio
    Public Enum enSendMailFolio
        ''' <summary>
        ''' The three plain folios 0 to 2 are followed by their business-source forms 3 to 5 in
        ''' the same order, so BusinessSourceFolio1 = folio1 + 3; the key-value entries start at
        ''' 6.
        ''' </summary>
        folio = 0
        folio1
        folio2
        BusinessSourceFolio
        BusinessSourceFolio1
        BusinessSourceFolio2
        'following for key value set
        Cancellation
        FolioRegistration
        Payment
        OtherCharges
        RentalCharges
    End Enum

    'for phone number type GDS BAI group
    Public Enum enBusinessNo
        ''' <summary>
        ''' Nine blocks of five fields in the order country ID, country, area, number,
        ''' extension; value = block × 5 + field. The blocks follow gEnumPhoneNumberType minus
        ''' 1: mobile is type 7, block 6, so mobileNumber = 30 + 3 = 33.
        ''' </summary>
        businessPhoneCountryID1 = 0
        businessPhoneCountry1 = 1
        businessPhoneArea1 = 2
        businessPhoneNumber1 = 3
        businessPhoneExtension1 = 4
        businessPhoneCountryID2 = 5
        businessPhoneCountry2 = 6
        businessPhoneArea2 = 7
        businessPhoneNumber2 = 8
        businessPhoneExtension2 = 9
        businessFaxCountryID = 10
        businessFaxCountry = 11
        businessFaxArea = 12
        businessFaxNumber = 13
        businessFaxExtension = 14
        homePhoneCountryID1 = 15
        homePhoneCountry1 = 16
        homePhoneArea1 = 17
        homePhoneNumber1 = 18
        homePhoneExtension1 = 19
        homePhoneCountryID2 = 20
        homePhoneCountry2 = 21
        homePhoneArea2 = 22
        homePhoneNumber2 = 23
        homePhoneExtension2 = 24
        homeFaxCountryID = 25
        homeFaxCountry = 26
        homeFaxArea = 27
        homeFaxNumber = 28
        homeFaxExtension = 29
        mobileCountryID = 30
        mobileCountry = 31
        mobileArea = 32
        mobileNumber = 33
        mobileExtension = 34
        otherPhoneCountryID = 35
        otherPhoneCountry = 36
        otherPhoneArea = 37
        otherPhoneNumber = 38
        otherPhoneExtension = 39
        otherFaxCountryID = 40
        otherFaxCountry = 41
        otherFaxArea = 42
        otherFaxNumber = 43
        otherFaxExtension = 44
    End Enum

    ''' <summary>
    ''' enum for Grid Column of Other Charges
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumOtherCharges
        ''' <summary>
        ''' Explicit 0, then implicit positions up to conASIPOSSalesPaymentID at 28; a column
        ''' inserted mid-list shifts all later positions.
        ''' </summary>
        conCheckbox = 0
        conChargeDate
        conChargeType
        conVoucherNo
        conQty
        conRate
        conAmount
        conTaxPercentage
        conTaxAmount
        conReoccurCharge
        conTaxExempt
        conTotal
        conDeskUserName
        conRemark
        conPackageRate '***************Indicate the package rate availability as a variable***************
        conChargeID
        conCheckInId
        conGuestId
        conBusinessSourceRate
        conChargeTranID
        conResChargeTranID
        conBookingChargeTranID
        conChargeTranID_temp
        conChargeCategoryID
        conProcess 'for want to post
        conisDisplayOnFolio ' is print on folio
        conDeskUserID 'for register desk user for posting charges for package rate plan 
        conASIPOSSalesID '******to save the ASIPOSSalesID that posted on the register

        conASIPOSSalesPaymentID ' for payment by folio charges pos transactions 

    End Enum

    Public Enum gEnumOtherChargesRatePriority
        'for selecting the least of - Plan Type Rate or Package Rate or Seasonal Rate or Special Rate
        DefaultRate = 0
        PackageRate = 1
        SeasonalRate = 2
        SpecialRate = 3
    End Enum


    ''' <summary>
    ''' Holds the same numbers as gEnumOtherChargesRatePriority, but the types are separate, so
    ''' a change to one does not reach the other.
    ''' </summary>
    Public Enum gEnumRentalRatePriority
        'for selecting the least of - Plan Type Rate or Package Rate or Seasonal Rate or Special Rate
        DefaultRate = 0
        PackageRate = 1
        SeasonalRate = 2
        SpecialRate = 3
    End Enum

    ''' <summary>
    ''' enum to select the payment category
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumPaymentCategorys
        None = 0
        Cash
        Bank
        Card
        Discount
        Complimentary
        Others
        Allocation
        Arrear
        BankA
        BankB
        Bet
        Billing
        CheckIn
        Cheque
        Commission
        Credit
        CreditCard
        Deposit
        DirectDebit
        Misc_Earnings
        Mortgage
        NotDeposit
        Payments
        PostDelete
        RTGS
        Receipts
        Renewal
        Repair
        Scholar
        SubAdj
        SubWithdraw
        Utility
        pgSchoolIn
    End Enum

    Public Enum gEnumMonthlyReport

        MonthlyOtherChargesReport_Columnar = 0
        MonthlyTaxDetailReport = 1
        MonthlyTaxExemptReport = 2


    End Enum

    ''' <summary>
    ''' enum to get the column in check-in information
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumCheckInInfo
        ''' <summary>
        ''' Values follow declaration order from 0, e.g. guestID is 2 and businessStreet 9;
        ''' inserting a member shifts every later value, so new ones belong at the end.
        ''' </summary>
        checkInGuestID = 0
        checkInID
        guestID 'actually GuesID which is primary key in checkIn-Guest or not checkIn-ID
        titleName
        firstName
        middleName
        lastName
        suffixName
        nationality
        businessStreet
        businessCity
        businessState
        businessZip
        businessCountry
        businessPhoneCountryID1
        businessPhoneCountry1
        businessPhoneArea1
        businessPhoneNumber1
        businessPhoneExtension1
        businessPhoneCountryID2
        businessPhoneCountry2
        businessPhoneArea2
        businessPhoneNumber2
        businessPhoneExtension2
        businessFaxCountryID
        businessFaxCountry
        businessFaxArea
        businessFaxNumber
        businessFaxExtension
        homeStreet
        homeCity
        homeState
        homeZip
        homeCountry
        homePhoneCountryID1
        homePhoneCountry1
        homePhoneArea1
        homePhoneNumber1
        homePhoneExtension1
        homePhoneCountryID2
        homePhoneCountry2
        homePhoneArea2
        homePhoneNumber2
        homePhoneExtension2
        homeFaxCountryID
        homeFaxCountry
        homeFaxArea
        homeFaxNumber
        homeFaxExtension
        mobileCountryID
        mobileCountry
        mobileArea
        mobileNumber
        mobileExtension
        otherStreet
        otherCity
        otherState
        otherZip
        otherCountry
        otherPhoneCountryID
        otherPhoneCountry
        otherPhoneArea
        otherPhoneNumber
        otherPhoneExtension
        otherFaxCountryID
        otherFaxCountry
        otherFaxArea
        otherFaxNumber
        otherFaxExtension
        primaryAddress
        primaryPhoneNumber
        email1
        email2
        email3
        primaryEmail
        imAddress1
        imAddress2
        webSite
        gender
        dateOfBirth
        dateOfAnniversary
        remarkGuest
        designation
        departmentName
        companyName
        greetingLetter
        greetingAddress
        guestCategoryID
        PINnumberGuest
        resId
        bookingID
        groupTransactionID
        checkInDeskUserID
        lastUpdateByDeskUserID
        checkOutDeskUserID
        folioNo
        dateIn
        dateInRemark
        dateOut
        dateOutRemark
        noOfDays
        unitID
        totalAdult
        totalTeen
        totalChild
        totalInFant
        totalPet
        totalOccupancyCharges
        totalOccupancyTax
        totalOtherCharges
        totalSalesTax
        discountPercentage
        discountAmount
        totalAmountPaid
        isCheckOut
        isTaxCount 'If no tax on the checkin
        businessSourceCategoryID
        businessSourceID
        commissionAmount
        commissionPayDate
        isAllowGuestFolio
        remarkCheckIn
        remarkInHouse
        remarkCheckOut
        remarkPayment
        isExpressCheckIn
        isExpressCheckout
        isComplimentaryCheckIn
        balanceAmt
        PINnumber
        dateIn_SystemDate
        dateIn_ELTETIXDate
        dateOut_SystemDate
        dateOut_ELTETIXDate
        resDeskUserID
        bookingtDeskUserID
        resDate
        isCheckIn
        isCancel
        cancelDate
        cancelTime
        cancelBy
        isTranStatus
        isExpressRes
        isComplimentaryRes
        bookingDeskUserId
        franchiseFolioNo
        taxExemptRemark
        bookingDate
        isReserved
        bookingfranchiseFolioNo
        isExpressBooking
        isComplimentaryBooking
        unitTypeID
        buildingID
        floorID
        discountOn
        isDiscountPercentageEdit
        remarkDiscount
        microUnitId
        isActivate
        dateInTime
        dateOutTime
        isHourlyRented
        noOfHours
        PINnumberUsed
        CheckInDate120
        CheckOutDate120
        InTime
        OutTime
        planRateId
        PackageDays
        Rate
        DeskUserID
        unitTypePlanId
        GUID
        mResDate
        MultipleRateExist
        unitName
        DNRStatus
        IsApplyBusinessSourceRate
        IsCommissionApply
        CommissionOn
        CommissionDueDays
        PercentageRent
        PercentageOtherCharges
        PercentageOccupancyTax
        PercentageSalesTax
        GroupName
        isPrepaidRent
        isPrepaidAmount
        isPrepaidOtherCharges
        ExpiryDate
        lastChangeUnitDate
        lastChangeUnitDeskUserID
        IsTurnDown
        TurnDownTime
        TurnDownRemark
        SpecialRequest
        totalAmountPaid_Authorized
        houseKeepingFrequency
        crsEngineID
        isLockResBooking
        'Color Of Remark
        RemarkGuestColor
        RemarkInHouseColor
        RemarkCheckInColor
        RemarkCheckOutColor
        RemarkPaymentColor
        SpecialRequestColor
        isBusinessSourceTaxExempt
        CancelDeskUserName
        OriginalUnitID
        HouseKeepingDayFrequency
        HouseKeepingFrequencyType
        isIssueReceipt
        isExpediaGuestCardCharge
        isPrepaid
        isCreditApply
    End Enum

    Public Enum gEnumTreeViewIcon
        Year = 0
        Month = 1
        DateNormal = 2
        DateActive = 3
        LockDay = 4
        LockMonth = 5
    End Enum

    'for view Folio
    Public Enum gEnumPhoneType
        Phone = 0
        Fax = 1
    End Enum

    'enum for resgistration folio
    Public Enum gEnumPhoneNumberType
        ''' <summary>
        ''' Values run in the same order as the five-field blocks of enBusinessNo, each one
        ''' higher than its block number; nothing is 0, so an unassigned variable of this type
        ''' matches no member.
        ''' </summary>
        Busi1PhNo = 1
        Busi2PhNo = 2
        BusiFaxNo = 3
        BusiHome1No = 4
        BusiHome2No = 5
        BusiHomeFaxNo = 6
        BusiMoNo = 7
        BusiOtherPhNo = 8
        BusiOtherFaxNo = 9
    End Enum 'end of enum

    'enum for flash view
    Public Enum gEnumFlashViewColumn
        ''' <summary>
        ''' unitType and unit hold 0 and 1, the same numbers as in gEnumTapChartViewColumn.
        ''' </summary>
        unitType = 0
        unit
    End Enum

    Public Enum gEnumEmailType
        Email1 = 1
        Email2
        Email3
    End Enum

    'viewType for different tab
    Public Enum enUnitView
        conUnitLayout = 1
        conListView
        conTapeLayout
        conFlashView
        conRateView
        conBookingControlRule
    End Enum

    ''' <summary>
    ''' enum to save the priviliges of Report
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumReportPrivileges

        ''' <summary>
        ''' Implicit values run from 1 to 41 (LedgerSummaryReports); a report inserted anywhere
        ''' but the end renumbers every report after it.
        ''' </summary>
        DailyReport = 1
        DailyRentalReport
        ShiftReport
        SummaryReport
        BalanceReport
        DailyCollectionReport
        CreditCardCollectionReport
        OtherChargeSummaryReport
        DailyTaxDetailReport
        CreditCardActivityReport
        MonthlyReport
        MonthlyRentalReport
        StatisticsReport
        MonthlyCollectionReport
        CreditCardReport
        TaxExemptReport
        TaxExemptClaimReport
        MonthlyTaxDetailReport
        BadDebtsReport
        HostelStatisticsReport
        YearlyReport
        YearlyRentalReport
        MTDYTDComparisionReport
        RoomSoldReport
        ClassificationReport
        DailyRateChangeReport
        BookingExpireReport
        MonthlyCommissionReport
        MonthlyUndoReport
        MonthlyRefundReport
        BusinessSourceAgingReport
        MonthlyOtherChargeReport 'otherChargeWithTax
        MonthlyBusinessSourceReport
        GuestStaySummaryReport
        ReservationDetailReport
        UnitHistoryReport
        MultipleCurrencyReport
        ShiftReportForPastDate
        MonthlySalesReport
        MonthlyBalanceDueReport
        LedgerSummaryReports
    End Enum

    ''' <summary>
    ''' enum to save the priviliges of Privileges
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumPrivileges

        ''' <summary>
        ''' Values are implicit from 1 up to 78 for MaximumNightsStayThrough; only members added
        ''' at the end leave the existing numbers unchanged.
        ''' </summary>
        ConfigureProperty = 1
        CreateNewDay
        DeleteDay
        AutomaticBackup
        BackUpDatabase
        RestoreDatabase
        LockUnlockDays 'Administrator
        PastDays
        InsertTransaction
        UndoTransactions 'Revert day
        RedoTransactions 'When undo transaction performed this button 'll be activated
        ExpenseManagement
        LateCheckout
        BlockUnit
        BlockDate
        NetworkLock
        ChangeFolioNo
        ExemptTax
        UndoUnit
        ChangeRatePlan
        ReduceStayDays
        Discount
        ''' <summary>
        ''' Each Add, Edit and Delete entry is followed by its past-days form, so the past-days
        ''' value is one above the plain one (AmountPaidAdd 23, AmountPaidPastDaysAdd 24;
        ''' OtherChargeAdd 29, OtherChargePastDaysAdd 30).
        ''' </summary>
        AmountPaidAdd
        AmountPaidPastDaysAdd
        AmountPaidEdit
        AmountPaidPastDaysEdit
        AmountPaidDelete
        AmountPaidPastDaysDelete
        OtherChargeAdd
        OtherChargePastDaysAdd
        OtherChargeEdit
        OtherChargePastDaysEdit
        OtherChargeDelete
        OtherChargePastDaysDelete
        BusinessSourceAdd
        BusinessSourceEdit
        BusinessSourceDelete
        ChangeCommission
        BusinessSourcePayment
        BusinessSourceInvoice
        DiscountLimit
        DeleteReservation
        CancelReservation
        CleanUnit
        VacantUnit
        ReservationCreditCardCompulsory
        CreditCardInformation
        WebReservation
        DocumentDelete
        VehicalDelete
        SharedInfoGuestDelete
        ConfigureRate
        DocumentPrintSave
        LockResBooking
        Setting_FrontDesk
        BadDebitAssignment
        HouseKeepingTaskAdd
        HouseKeepingTaskEdit
        HouseKeepingTaskDelete
        FlashViewAvailabilitySummary
        ChangePlanType
        changeRatePastDate
        BackupGuestDatabase
        ''' <summary>
        ''' The booking-rule privileges are not contiguous and do not line up with
        ''' gEnumBookingControlRule: CloseToArrival is 64 here and 1 there, MaximumNights 74
        ''' here and 5 there.
        ''' </summary>
        CloseToArrival
        CloseToDeparture
        SoldOut
        MinimumNights
        GuestAdd
        GuestEdit
        GuestDelete
        GuestConsolidate
        AccessToUpdateCheckOutGuest
        AccessToSplitFolio
        MaximumNights
        CancelCRSReservations
        ExactNights
        MinimumNightsStayThrough
        MaximumNightsStayThrough
        CreateGuestLog
        FileRead
        FileReadPriv
        FileWrite
        FileWritePriv
        ModifyGuestLog
        PRIV_ALLOCATE_DEDUCTION
        PRIV_ALLOCATE_DISCOUNT
        PRIV_ALLOCATE_DISPUTE
        PRIV_ALLOCATE_PARAM_PRIVILEGE
        PRIV_ALLOCATE_STOCK
        PRIV_ALLOCATE_STOCK_CONTROL
        PRIV_CREATE_EMPLOYEE
        PRIV_EDIT_DYNAMIC_SAVE_PARAM
        PRIV_EDIT_DYNAMIC_SUBMIT_PARAM
        PRIV_EDIT_DYNAMIC_TASK
        PRIV_EDIT_EMPLOYEE
        PRIV_EDIT_PARAM
        PRIV_EDIT_PARAM_DYNAMIC_SAVE
        PRIV_EDIT_PARAM_DYNAMIC_SUBMIT
        PRIV_EDIT_PARAM_INPUT
        PRIV_EDIT_PARAM_TASK
        PRIV_SEED_PARAM
        PRIV_VIEW_INPUT_PARAM
        PartyRead
        PartyReadPriv
        PartyWrite
        PartyWritePriv
        ProvisionRead
        ProvisionReadPriv
        ProvisionWrite
        ProvisionWritePriv
        PublicArea
        PublicRecordAccess
        PublicRecordAccessPriv
        PublicRecordQuery
        SearchGuestLog
        TaskAdmin
        TaskAdminPriv
        mDataPrint
        mPaperForms
        mPreviewPaperform
        ptAddAdmission
        ptAddAttachment
        ptAddBillingData
        ptAddCaseManager
        ptAddField
        ptAddForm
        ptAddNarratice
        ptAddPatient
        ptAddQuestionMark
        ptAddReference
        ptAddScratchPad
        ptAddSection
        ptConfigurationls_BELBEMEX
        ptConfigurationls_DorlaTor
        ptConfigurationls_Integration
        ptDeleteField
        ptDeleteForm
        ptDeleteReference
        ptDeleteSection
        ptDisplaytherapy
        ptEditAdmission
        ptEditAttachment
        ptEditBillingData
        ptEditField
        ptEditFieldProperty
        ptEditForm
        ptEditNarratice
        ptEditPatient
        ptEditQuestionMark
        ptEditReference
        ptEditScratchPad
        ptForms_ViewDischarge
        ptForms_ViewFlowsheet
        ptListCaseManagers
        ptMenu_EditPatientData
        ptMenu_Export
        ptMenu_File
        ptMenu_Import
        ptMenu_QuickLink
        ptMenu_RemovePatientSession
        ptMenu_Reports
        ptMenu_Reports_CaseloadforAllProgram
        ptMenu_Reports_CaseloadforGarvoVo
        ptMenu_Reports_Collection
        ptMenu_Send
        ptMenu_Tools
        ptMenu_ToolsBar
        ptMenu_UpgradeDatabase
        ptMenu_ViewPatientHistory
        ptModifyListData
        ptPatientSignOn
        ptPrintForms
        ptRPTDisplayBRIVAVIOMambersnCO
        ptReporting_Demographic
        ptReporting_DesignCustomData
        ptReporting_DesignCustomDataWithCode
        ptReporting_DynaForms
        ptReporting_Fields
        ptReporting_FilteredData
        ptReporting_Forms
        ptRequireIntegratedData
        ptRequireModifydata
        ptRequireSendData
        ptVersionUpdate
        ptViewAdmission
        ptViewAssessmentsandFields
        ptViewAttachment
        ptViewBillingData
        ptViewNarratice
        ptViewOutcomes
        ptViewPatient
        ptViewPatientQuestionMark
        ptViewPatientScratchPad
        tbOpenPatient
    End Enum

    ''' <summary>
    ''' Allow the saving remark type
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumRemarkType

        RemarkGroup = 1
        RemarkCheckIn
        RemarkInHouse
        RemarkCheckOut
        RemarkPayment


    End Enum
    ''' <summary>
    ''' enum to save the TreeNodeiD for BookingControl Rule
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumBookingControlRule

        closeToArrival = 1
        closeToDeparture
        soldOut
        minimumNights
        maximumNights
        exactNights
        minimumNightsStayThrough
        maximumNightsStayThrough


        CheckInRelease
        CheckOutRelease
        DepositRelease
        WalkInAvailableCapacity
        WalkInWalkInCapacity
    End Enum

    ''' <summary>
    ''' enum to save the HKTimeFrequency Mode
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumHKFrequencyType
        None = 0
        Daily
        Weekly
    End Enum
#Region " GDS Related "
    ''' <summary>
    ''' enum to save the CRS engine code
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum CRSEngine
        EIS = 1
        EXPEDIA
        GENARES
        SYNXIS
        ORBITZ
        BOOKING_DOT_COM
        ''' <summary>
        ''' The explicit 8 leaves 7 unused and fixes every later value (InnLink 9 to ASIGDS 12);
        ''' deleting this line without numbering InnLink would move those four down by two.
        ''' </summary>
        WyndhamPRM = 8 'incomplete dont use CRSEngineCode = 8 for any thing  
        InnLink
        Travelocity
        Agoda
        ASIGDS
        AR5
        Acura
        Aprilia
        Audi
        Authorize
        BMW
        Cash
        Chrysler
        Cloud
        EDL
        EWAY
        Executrix
        FirstData
        GLE
        GM
        Honda
        IHG
        INN
        Nissan
        OnLine
        Other
        Paymentech
        Premier
        Reznet
        SUZUKI
        StarNet
        ThinkConnect
        Toyota
        Volkswagen
        ZALDETIA
        ZALDETIAReservation
        ZALDETIAReservationRede
        eProcessing
        ' The engine codes as DateRangeForm sets them by flag position.
        Sabre = 1
        Apollo = 2
        Amadeus = 3
        WorldSpan = 4
        Galileo = 5
        Abacas = 6
        Axess = 8
        Infini = 9
        Topas = 10
        Pars = 11
        Fantasia = 12
    End Enum

    Public Enum gEnumWebResStatus
        'to have for the Web Reservation Flag
        Success = 0
        ''' <summary>
        ''' Success 0 is the only non-negative value, and -2 has no member.
        ''' </summary>
        AccessDenied = -1
        MappingPending = -3
        LoginFailed = -4
    End Enum

#End Region

#Region "ASIPG RELATED Enum"
    Public Enum gEnumPGErrorCodes
        'PM Source projects Id 
        SuccessCode = 0
        FailedCode = -1
        ExceptionCode = -2

        'Project Id
        ProjectId = -3
        ModuleId1 = -4
        ModuleId2 = -5
        ModuleId3 = -6
        ModuleId4 = -7
        ModuleId5 = -8

        'For Create User
        ExternalSystemUserIdRequired = -9
        UserNameRequired = -10
        PasswordRequired = -11
        InvalidPasswordLength = -12
        PasswordExpiryDateTime = -13
        UserTerminationDateTime = -14
        UserAlreadyExist = -15
        UnableToCreateUser = -16

        'For User Authentication
        UserIsNotActive = -17
        UserPasswordIsExpired = -18
        UserIsTerminated = -19
        UserIsBlocked = -20
        InvalidPassword = -21
        UnableToUpdateLoginFailedCount = -22
        UnableToUpdateLoginDatetime = -23
        UserNotFound = -24

        'For Change User Password
        OldPasswordRequired = -25
        NewPasswordRequired = -26
        InvalidNewPassword = -27
        InvalidOldPassword = -28
        NewPasswordAlreadyExist = -29
        UnableToChangeUserPassword = -30

        'For update user
        UserIdRequired = -31
        UserTerminateDateTime = -32
        UnableToUpdateUser = -33

        'For unblock user
        UnableToUnblockUser = -34

        'Get user details
        FailedToGetUserDetails = -35

        'AddPaymentData errors
        InvalidCardNumberControl = -36
        InvalidExpMonthYearControl = -37
        InvalidNameOnCardControl = -38
        CardNumberRequired = -39
        InvalidCardNumber = -40
        ExpMonthRequiredOrIsInvalid = -41
        InvalidExpMonth = -42
        ExpYearRequiredOrIsInvalid = -43
        InvalidExpYear = -44
        ExpMonthAndExpYearMustMeGreaterThanCurrentMonthAndYear = -45
        FirstName = -46
        MiddleName = -47
        LastName = -48
        Company = -49
        Address1 = -50
        Address2 = -51
        City = -52
        State = -53
        Country = -54
        Zip = -55
        Phone = -56
        Fax = -57
        Email = -58
        InvalidEmail = -59

        'Return Auth ID against the payment ID
        UnableToAddPayment = -60
        OneOrMorePaymentIDRequiredItMustBeCommaSeperated = -61
        CardNumberDoesNotExistInSpecifiedPaymentIds = -62
        PaymentIdRequired = -63
        FailedToGetPaymentId = -64
        AuthIdRequired = -65
        FailedToInsertPayIDViewLog = -66
        InvalidDate = -67
        IPAddressRequired = -68
        ComputerNameRequired = -69

        'BatchID required at online for processing 
        BatchIdRequired = -70
        InvalidBatchId = -71
        BatchAlreadyClosed = -72
        UnableToCreateBatch = -73

        'Return Authorized/Debit ID
        AmountRequired = -74
        InvalidPaymentID = -75
        InvalidPreviousAuthId = -76
        InvalidTransactionType = -77
        InvalidAmount = -78
        InvalidTransaction = -79
        PreviousAuthIdRequired = -80
        CannotAddPaymentToBatchAsBatchIsClosed = -81
        FailedToAddPaymentToBatch = -82
        InvalidAuthId = -83
        BatchIDShouldBeSameAsPaymentOfBatchID = -84
        AuthIdAlreadyInProcess = -85

        'SETTINGS TABLE error codes
        SlimCDProcessorsRequired = -86
        SlimCDClientIdRequired = -87
        SlimCDSiteIdRequired = -88
        SlimCDPriceIDRequired = -89
        SlimCDPasswordRequired = -90
        SlimCDKeyRequired = -91
        PreviousTransactionNotProcessedOnline = -92

        'Process Batch Error Codes
        CannotAddToBatchProcessAsBatchIsClosed = -93
        FailedToAddBatchToProcess = -94
        CannotProcessBatchNoRecordExistForOnlineProcessing = -95
        CannotProcessBatchAsBatchIsClosed = -96

        'Error Code for Card
        ClientIDRequired = -97
        AuthorizationIDRequired = -98
        SiteIDRequired = -99
        PriceIDRequired = -100
        PasswordRequired20Characters = -101
        Product = -102
        Version = -103
        KeyRequired = -104
        ExpiryMonthRequired = -105
        ExpiryYearRequired = -106
        InvalidExpiryMonthOrExpiryYear = -107
        AmountRequiredGreaterThanZero = -108
        GateID = -109

        'card holder
        CVV2MustBeMaximum4Characters = -118
        ClientIpAddress = -119


        'PostingCreditCards transaction update failure messages 
        ProcessRequestUpdateFailed = -120
        ProcessResponseUpdateFailed = -121
        ProcessSuccedApprovalUpdateFailed = -122
        ProcessFailedApprovalUpdateFailed = -123

        'rollback batch
        CannotRollbackBatchAsBatchIsOpen = -124
        CannotRollbackBatchNoRecordExistForOnlineProcessing = -125
        CannotRollbackBatchAsBatchIsAlreadyRollback = -126

        'Util Get View Log
        FromDateToDate = -127
        FailedToConvertCardNumbersToUnreadableFormat = -128
        TransactionInformationnotfound = -129
        CardNumberViewLogNotFound = -130
        'Socket initialization failure 
        SocketNotInitialized = -131

        'if selected prev payment gate info will be valided on the basis of selected prevPaymentId 
        InvalidPreviousPaymentID = -150

        'Card Details failed 
        InvalidCardAndCardType = -167
    End Enum

#End Region

    ''' <summary>
    ''' enum for the guest information read from a scanned card
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum enGuestInformation
        ''' <summary>
        ''' Same names as gEnumGuestInformationCardScan but mostly different values (State is 2
        ''' here and 4 there, City 3 here and 2 there), so a number from one must not be cast to
        ''' the other.
        ''' </summary>
        FullName = 0
        Address = 1
        State = 2
        City = 3
        Country = 4
        ZipCode = 5
        IDNumber = 6
        LicenseNumber = 7
        DateOfBirth = 8
        Gender = 9
        IDExpiryDate = 10
        Age = 11
        IDType = 12
        CardType = 13
        FirstName = 14
        LastName = 15
        MiddleName = 16
    End Enum

    ''' <summary>
    ''' enum for the check-in time source
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumASIFDBWCheckInTime
        DefaultCheckInTime = 0
        SystemTime = 1
    End Enum

    ''' <summary>
    ''' enum for the address type
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumAddressType
        Business = 1
        Home = 2
        Other = 3
        Billing = 4
        Mailing = 5
        Physical = 6
        Shipping = 7
    End Enum

    ''' <summary>
    ''' enum for Grid Column of Amount Paid
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumAmountPaid
        ''' <summary>
        ''' Explicit and contiguous from 0 to 39; a new member needs the next free number, 40,
        ''' or the later members renumbered by hand.
        ''' </summary>
        conPaymentTranID_Temp = 0
        conPaymentDate = 1
        conPaymentType = 2
        conDepositName = 3
        conCardNo = 4
        conAuthoNo = 5
        conRecieptNo = 6
        conCurrencyAmtPaid = 7
        conCurrencySign = 8
        conExchangeRate = 9
        conTotalAmount = 10
        conDeskUserName = 11
        conRemark = 12
        conCardValidTill = 13
        conIsAuthorized = 14
        conIsCCProcessed = 15
        conIsCCBatchProcessed = 16
        conDepositID = 17
        conExchangeRateID = 18
        conPaymentTypeID = 19
        conBusinessSourceID = 20
        conRefCheckInID = 21
        conRefPaymentID = 22
        conIsPaymentTransferSource = 23
        conGuestID = 24
        conCheckInID = 25
        conPaymentID = 26
        conResPaymentID = 27
        conBookingPaymentID = 28
        AUD = 29
        isDisplayOnFolio = 30
        isDeleted = 31
        refRefundID = 32
        zaldetiaPGPaymentID = 33
        zaldetiaPGBatchID = 34
        zaldetiaPGTicketID = 35
        zaldetiaPGBatchID_Deleted = 36
        zaldetiaPGTicketID_Deleted = 37
        zaldetiaPGBatchID_AuthToSale = 38
        zaldetiaPGTicketID_AuthToSale = 39
    End Enum

    ''' <summary>
    ''' enum to save the priviliges of Chart
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumChartPrivileges
        ADRChart = 1
        RevAvlRoomChart = 2
        Edit = 3
        View = 4
    End Enum

    ''' <summary>
    ''' enum for the format of new day reports sent by email
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gEnumNewDayReportsEmailFormat
        PDF = 0
        Excel = 1
    End Enum

    ''' <summary>
    ''' Setting names the unit-status filter is saved under (RoomStatusDialog writes them).
    ''' </summary>
    Public Const gstrUnitStatus As String = "N50_Status"
    Public Const gstrNonRentalUnitEnable As String = "hmy_NonRentalUnit"

End Module

Namespace Base
    ''' <summary>
    ''' The framework's name, which front-desk error captions start with.
    ''' </summary>
    Public Module Enumerations
        Public Const zaldetiaFramework As String = "ZALDETIA Framework"
    End Module
End Namespace
