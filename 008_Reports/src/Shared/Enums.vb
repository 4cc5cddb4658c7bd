' Enums and name constants that the program's files use but that no file of the repo declares.
' Their numbers follow what the callers show; where a caller shows none, they count from the
' first number the nearby code uses.

''' <summary>
''' Lock state of the flash view's unit list (TapeChartForm.FrontDeskState.vb). The value is also the index of
''' the sort combo's two items, so Unlocked and Locked must be 0 and 1.
''' </summary>
Public Enum LockState
    Unlocked = 0
    Locked = 1
End Enum

''' <summary>
''' Keys of the colour map of the tape chart's status links (TapeChartForm.StatusColors.vb). They take the
''' numbers of the matching gEnumUnitStatus members.
''' </summary>
Public Enum TapeChartLinkLables
    Vacant = 1
    CheckedIn = 2
    OccupiedDirty = 3
    Dirty = 4
    Cleaned = 5
    OutOfOrder = 6
    Reserved = 7
    Bookings = 8
    TapeChartBooking = 9
End Enum

''' <summary>Values of the 0/1 system parameters in AppState (TapeChartForm.ViewState.vb).</summary>
Public Enum SystemParamFlag
    No = 0
    Yes = 1
End Enum

''' <summary>Kinds of folio line that ReportBuilder writes.</summary>
Public Enum LineType
    Charge = 1
    ChargeTax
    Payment
    Deposit
    Credit
    CreditTax
End Enum

''' <summary>
''' Columns of the booking-control-rule grid that BookingChart fills: column 1 holds the unit
''' (its id in the Tag), column 2 the room (its place in a multi-row unit in the Tag).
''' </summary>
Public Enum CellDirection
    ControlRule = 0
    Unit = 1
    Room = 2
End Enum

''' <summary>Message numbers of the main window's captions and errors, read through MessageCatalog.ST.</summary>
Public Enum ASISTMSG
    gmiMsgCancelledReservation = 1
    gmiMsgColorTableProfessionalColorsSegmentColorsChangedError
    gmiMsgComboBoxSortByPropertiskySelectedIndexChanged
    gmiMsgHotel
    gmiMsgListReport
    gmiMsgLnklblBlockClickError
    gmiMsgLnklblCheckInClickError
    gmiMsgLnklblCleanClickError
    gmiMsgLnklblDirtyClickError
    gmiMsgLnklblOccupiedDirtyClickError
    gmiMsgLnklblReserveClickError
    gmiMsgLnklblVacantClickError
    gmiMsgLoadLanguageCaptionsError
    gmiMsgMnuFlashViewClickError
    gmiMsgMnuListViewClickError
    gmiMsgMnuUnitViewClickError
    gmiMsgReportAdultChildDetailReportError
    gmiMsgReportBadDebtsReportClickError
    gmiMsgReportCancelledResaervationReportError
    gmiMsgReportDailyCreditCardCollectionClickError
    gmiMsgReportDailyOtherChargeSummaryClickError
    gmiMsgReportMonthlyRefundClickError
    gmiMsgReportMonthlyTaxExemptReportClickError
    gmiMsgReservation
    gmiMsgSort
    gmiMsgUnit
    gmiMsgUnpostingBooking
End Enum

''' <summary>Column names of ReportForm's DailyLivestockConsumption rows.</summary>
Public NotInheritable Class TableFields
    Public Const isFeed As String = "isFeed"
    Public Const FeedName As String = "FeedName"
    Public Const FormCode As String = "FormCode"
    Public Const FormTred As String = "FormTred"
    Public Const Used As String = "Used"
    Public Const Dead As String = "Dead"
    Public Const Remaining As String = "Remaining"
End Class

''' <summary>Column names of UnitBlockForm's table of selected units and dates.</summary>
Public NotInheritable Class MemberNames
    Public Const UnitId As String = "UnitId"
    Public Const DateFrom As String = "DateFrom"
    Public Const DateTo As String = "DateTo"
End Class

''' <summary>
''' Non-positive tags of btnflashUnit for a unit selection that is not one area: positive tags
''' are the area or unit codes of the flash unit menu and pick a loader.
''' </summary>
Public Enum UnitFilter
    NotSelected = 0
    Multiple = -1
    NextDeparture = -2
    TapeChart = -3
End Enum
