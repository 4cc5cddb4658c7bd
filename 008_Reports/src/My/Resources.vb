' My.Resources of this program. Its .resx files are not in the repo: every text is "" and
' every image a blank placeholder, but for the booking form's captions in BookRooms, which are
' the captions their names give.
Namespace My.Resources

    ''' <summary>
    ''' A module, so every member is shared and code in the assembly reaches it as
    ''' My.Resources.Browse or My.Resources.CheckAllTitle without an instance. It holds no
    ''' ResourceManager and reads no .resx, so no value here changes with the UI culture.
    ''' </summary>
    Friend Module Resources

        ''' <summary>
        ''' Creates a new bitmap on every call; nothing is cached, so each caller owns the image it
        ''' receives and may dispose it.
        ''' </summary>
        Private Function Blank() As Bitmap
            ' Bitmap(width, height) uses the 32-bit ARGB pixel format; each result wraps its own
            ' GDI+ image.
            Return New Bitmap(16, 16)
        End Function

        ''' <summary>
        ''' Each image property calls Blank on every read, so two reads of Browse give different
        ''' objects: a control that disposes its image does not affect later reads, and code
        ''' comparing images by reference never finds two reads equal.
        ''' </summary>
        Friend ReadOnly Property Browse As Bitmap
            Get
                Return Blank()
            End Get
        End Property
        ''' <summary>
        ''' Text entries are Const, so their values are fixed at compile time and copied into each
        ''' place that uses them; they can also stand where a constant expression is required, such
        ''' as a Case label or an attribute argument.
        ''' </summary>
        Friend Const CheckAllMessage As String = ""
        Friend Const CheckAllTitle As String = ""
        Friend ReadOnly Property CloseToArrival As Bitmap
            Get
                Return Blank()
            End Get
        End Property
        Friend ReadOnly Property CloseToDeparture As Bitmap
            Get
                Return Blank()
            End Get
        End Property
        ''' <summary>
        ''' VB names are not case-sensitive, so a caller writing Column_No binds to Column_no, and
        ''' no two entries here may differ only by case.
        ''' </summary>
        Friend Const Column_MeasDesp As String = ""
        Friend Const Column_ProDesp As String = ""
        Friend Const Column_ProID As String = ""
        Friend Const Column_SubTotal As String = ""
        Friend Const Column_SupplierPrice As String = ""
        Friend Const Column_TotalPercentage As String = ""
        Friend Const Column_cnt As String = ""
        Friend Const Column_no As String = ""
        Friend Const Column_pdt_desp As String = ""
        Friend Const Column_uom_desp As String = ""
        Friend Const DateTo As String = ""
        Friend Const DaysMessage As String = ""
        Friend ReadOnly Property Email As Bitmap
            Get
                Return Blank()
            End Get
        End Property
        Friend Const FormName As String = ""
        Friend Const FormNo As String = ""
        Friend Const HYPHEN1 As String = ""
        Friend Const HYPHEN3 As String = ""
        Friend Const InQuestion As String = ""
        Friend Const InsertFormMessage As String = ""
        ''' <summary>
        ''' MaximumNights, MinimumNights, their StayThrough forms and MixRule each allocate a new
        ''' bitmap per read, so reading them inside a loop creates one bitmap per pass.
        ''' </summary>
        Friend ReadOnly Property MaximumNights As Bitmap
            Get
                Return Blank()
            End Get
        End Property
        Friend ReadOnly Property MaximumNightsStayThrough As Bitmap
            Get
                Return Blank()
            End Get
        End Property
        Friend Const Message_070706 As String = ""
        Friend ReadOnly Property MinimumNights As Bitmap
            Get
                Return Blank()
            End Get
        End Property
        Friend ReadOnly Property MinimumNightsStayThrough As Bitmap
            Get
                Return Blank()
            End Get
        End Property
        Friend ReadOnly Property MixRule As Bitmap
            Get
                Return Blank()
            End Get
        End Property
        Friend Const PRINT_DATE As String = ""
        Friend ReadOnly Property Preview As Bitmap
            Get
                Return Blank()
            End Get
        End Property
        Friend ReadOnly Property Print As Bitmap
            Get
                Return Blank()
            End Get
        End Property
        Friend Const ProcedureName As String = ""
        Friend ReadOnly Property Search As Bitmap
            Get
                Return Blank()
            End Get
        End Property
        Friend Const ShowSelectionForXMessage As String = ""
        Friend ReadOnly Property SoldOut As Bitmap
            Get
                Return Blank()
            End Get
        End Property
        ''' <summary>
        ''' Space is a text entry like the others, not a character produced by code; it holds only
        ''' what its literal shows.
        ''' </summary>
        Friend Const Space As String = ""
        Friend Const Table3 As String = ""
        Friend Const WeekDaysMessage As String = ""
        ''' <summary>
        ''' at_dtmStart and at_dtmEnd are plain strings too; nothing here ties them to a date value
        ''' or a query parameter.
        ''' </summary>
        Friend Const at_dtmEnd As String = ""
        Friend Const at_dtmStart As String = ""
        Friend Const colDayIncomeCommunicationRevenue As String = ""
        Friend Const colDayIncomeLocalPhone As String = ""
        Friend Const colDayIncomeLongDistancePhone As String = ""
        Friend Const colDayIncomeOtherRevenue As String = ""
        Friend Const colDayIncomeOtherTax As String = ""
        Friend Const colDayIncomeRoomRent As String = ""
        Friend Const colDayIncomeRoomTax As String = ""
        Friend Const fmt_box1 As String = ""
        Friend Const fmt_box2 As String = ""
        Friend Const fmt_txtCompAddress As String = ""
        Friend Const fmt_txtCompName As String = ""
        Friend Const fmt_txtCompRemark As String = ""
        Friend Const fmt_txtCompTel As String = ""
        Friend Const fmt_txtPageNoEndLine As String = ""
        Friend Const fmt_txtPageNoStartLine As String = ""
        Friend Const fmt_txtReportHeader1 As String = ""
        Friend Const fmt_txtReportHeader2 As String = ""
        Friend Const fmt_txtReportHeader3 As String = ""
        Friend Const fmt_txtReportHeader4 As String = ""
        Friend Const fmt_txtReportHeader6 As String = ""
        Friend Const fmt_txtReportHeader7 As String = ""
        Friend Const fmt_txtSecondPrice As String = ""
        Friend Const fmt_txtSignature As String = ""
        Friend Const fmt_txtTotalSecond As String = ""
        Friend Const lblDayIncomeCommunicationRevenue As String = ""
        Friend Const lblDayIncomeLocalPhone As String = ""
        Friend Const lblDayIncomeLongDistancePhone As String = ""
        Friend Const lblDayIncomeOtherRevenue As String = ""
        Friend Const lblDayIncomeOtherTax As String = ""
        Friend Const lblDayIncomeRoomRent As String = ""
        Friend Const lblDayIncomeRoomTax As String = ""
        Friend Const lblExportToExcel As String = ""
        Friend Const lblExportToHTML As String = ""
        Friend Const lblExportToPDF As String = ""
        Friend Const lblInit As String = ""
        Friend Const lblInit1 As String = ""
        Friend Const lblPrint As String = ""
        Friend Const reportheader7 As String = ""
        ''' <summary>
        ''' rps_ and rpt_ entries sharing a number, such as rps_12001 and rpt_12001, are separate
        ''' constants; nothing here links one to the other.
        ''' </summary>
        Friend Const rps_12001 As String = ""
        Friend Const rps_12002 As String = ""
        Friend Const rpt_12001 As String = ""
        Friend Const rpt_12002 As String = ""
        Friend Const rpt_Path_12002 As String = ""
        Friend Const txtTotalSales As String = ""
        Friend Const txtTotalSalesQty As String = ""

    End Module

    ''' <summary>
    ''' BookRooms is a class inside My.Resources, not a member of the Resources module, so its
    ''' captions must be named through it, as in My.Resources.BookRooms.kh_btn_close.
    ''' </summary>
    Friend NotInheritable Class BookRooms

        ''' <summary>
        ''' Each kh_ caption is the rest of its name after kh_ and the kind prefix (btn, chk,
        ''' header, lbl, rdb), split into words at capitals and underscores; for example
        ''' kh_lbl_noOfDays gives No Of Days, and kh_lbl_DNRreason splits before its last capital to
        ''' give DN Rreason.
        ''' </summary>
        Friend Const kh_btn_Basic_Phone As String = "Basic Phone"
        Friend Const kh_btn_Basic_address As String = "Basic Address"
        Friend Const kh_btn_Basic_businessSource As String = "Basic Business Source"
        Friend Const kh_btn_Basic_company As String = "Basic Company"
        Friend Const kh_btn_Basic_email As String = "Basic Email"
        Friend Const kh_btn_Basic_franchiseFolioNo As String = "Basic Franchise Folio No"
        Friend Const kh_btn_Basic_fullname As String = "Basic Fullname"
        Friend Const kh_btn_changeUnit As String = "Change Unit"
        Friend Const kh_btn_chkIn As String = "Chk In"
        Friend Const kh_btn_close As String = "Close"
        Friend Const kh_btn_hyperlink As String = "Hyperlink"
        Friend Const kh_btn_print As String = "Print"
        Friend Const kh_btn_readLock As String = "Read Lock"
        Friend Const kh_btn_reservation As String = "Reservation"
        Friend Const kh_btn_update As String = "Update"
        Friend Const kh_chk_isMicroUnitAvailable As String = "Is Micro Unit Available"
        Friend Const kh_chk_primary As String = "Primary"
        Friend Const kh_chk_reservedByArrival As String = "Reserved By Arrival"
        Friend Const kh_chk_reservedByArrival_description As String = "Reserved By Arrival Description"
        Friend Const kh_chk_unitCheckin As String = "Unit Checkin"
        Friend Const kh_header_DNR As String = "DNR"
        Friend Const kh_header_NewPaper As String = "New Paper"
        Friend Const kh_header_TurnDown As String = "Turn Down"
        Friend Const kh_header_VehicleInfo As String = "Vehicle Info"
        Friend Const kh_header_baby As String = "Baby"
        Friend Const kh_header_documentsInfo As String = "Documents Info"
        Friend Const kh_header_guestInfo As String = "Guest Info"
        Friend Const kh_header_guestStayHistory As String = "Guest Stay History"
        Friend Const kh_header_mother As String = "Mother"
        Friend Const kh_header_sharedGuests As String = "Shared Guests"
        Friend Const kh_header_stayInfo As String = "Stay Info"
        Friend Const kh_header_unitPlanInfo As String = "Unit Plan Info"
        ''' <summary>
        ''' Spellings such as Buildiing and Flooor appear in both the names and the caption texts;
        ''' renaming a constant does not change its caption, and editing the caption does not rename
        ''' the constant.
        ''' </summary>
        Friend Const kh_lbl_Buildiing As String = "Buildiing"
        Friend Const kh_lbl_Comment As String = "Comment"
        Friend Const kh_lbl_DNRreason As String = "DN Rreason"
        Friend Const kh_lbl_Flooor As String = "Flooor"
        Friend Const kh_lbl_amountPaid As String = "Amount Paid"
        Friend Const kh_lbl_authorizePayment As String = "Authorize Payment"
        Friend Const kh_lbl_balance As String = "Balance"
        Friend Const kh_lbl_confirm As String = "Confirm"
        Friend Const kh_lbl_contactInfo As String = "Contact Info"
        Friend Const kh_lbl_days As String = "Days"
        Friend Const kh_lbl_discount As String = "Discount"
        Friend Const kh_lbl_folioNumber As String = "Folio Number"
        Friend Const kh_lbl_hours As String = "Hours"
        Friend Const kh_lbl_housekeepingFreq As String = "Housekeeping Freq"
        Friend Const kh_lbl_noOfDays As String = "No Of Days"
        Friend Const kh_lbl_noOfGuest As String = "No Of Guest"
        Friend Const kh_lbl_otherCharged As String = "Other Charged"
        Friend Const kh_lbl_pinNo As String = "Pin No"
        Friend Const kh_lbl_planType As String = "Plan Type"
        Friend Const kh_lbl_plans As String = "Plans"
        Friend Const kh_lbl_ratePeriod As String = "Rate Period"
        Friend Const kh_lbl_tax As String = "Tax"
        Friend Const kh_lbl_taxRemark As String = "Tax Remark"
        Friend Const kh_lbl_total As String = "Total"
        Friend Const kh_lbl_totalCharges As String = "Total Charges"
        Friend Const kh_lbl_totalRental As String = "Total Rental"
        Friend Const kh_lbl_unit As String = "Unit"
        Friend Const kh_lbl_unitType As String = "Unit Type"
        ''' <summary>
        ''' kh_rdb_YesWarnning likewise keeps its spelling in the caption text.
        ''' </summary>
        Friend Const kh_rdb_YesWarnning As String = "Yes Warnning"
        Friend Const kh_rdb_no As String = "No"
        Friend Const kh_rdb_yes As String = "Yes"
        ''' <summary>
        ''' Names without the kh_ prefix keep their first word in the caption, so
        ''' lblFranchiesFolinNumber gives Lbl Franchies Folin Number and lbl_GuestMessageText gives
        ''' Lbl Guest Message Text.
        ''' </summary>
        Friend Const lblFranchiesFolinNumber As String = "Lbl Franchies Folin Number"
        ''' <summary>
        ''' lblHouseKeeping_Tooltiptext is the one BookRooms entry whose literal is not built from
        ''' its name.
        ''' </summary>
        Friend Const lblHouseKeeping_Tooltiptext As String = ""
        Friend Const lbl_GuestMessageText As String = "Lbl Guest Message Text"

    End Class

    ''' <summary>
    ''' Controls, General, Messages, Primitives, Reports and SystemMessages have the same shape as
    ''' BookRooms: NotInheritable classes of Const strings named through the class, as in
    ''' My.Resources.Controls.lblTotal.
    ''' </summary>
    Friend NotInheritable Class Controls

        Friend Const lblAll As String = ""
        Friend Const lblTotal As String = ""

    End Class

    Friend NotInheritable Class General

        ''' <summary>
        ''' General.TagCodeAnalysis and Reports.TagCodeAnalysis are two separate constants; code
        ''' must name the class to say which one it reads.
        ''' </summary>
        Friend Const TagCodeAnalysis As String = ""
        Friend Const TagCycle As String = ""
        Friend Const TagMonth As String = ""
        Friend Const TagYear As String = ""
        Friend Const TimeCodeOptions As String = ""

    End Class

    Friend NotInheritable Class Messages

        Friend Const ErrorCustomFonts As String = ""
        Friend Const ErrorLoading As String = ""
        Friend Const ErrorOtherCodes As String = ""
        Friend Const ML_BCRMsg As String = ""
        Friend Const ML_TapeChartLinkLabels As String = ""

    End Class

    Friend NotInheritable Class Primitives

        Friend Const MSG_BadConfirmPassword As String = ""
        Friend Const MSG_CannotContainUsername As String = ""
        Friend Const MSG_LetterOrNumberOrBoth As String = ""
        Friend Const MSG_MinimumPasswordLength As String = ""
        Friend Const MSG_NewEnterNew As String = ""
        Friend Const MSG_PasswordNeedsAlphaCharacters As String = ""
        Friend Const MSG_PasswordNeedsNumericCharacters As String = ""
        Friend Const MSG_SecondChance As String = ""
        Friend Const MSG_YouMayNotControlAlt As String = ""

    End Class

    ''' <summary>
    ''' Inside namespace My.Resources the simple name Reports binds to this class before the root
    ''' namespace Reports that holds My, so code declared in this namespace that means the root
    ''' namespace has to write Global.Reports.
    ''' </summary>
    Friend NotInheritable Class Reports

        Friend Const BottomLine As String = ""
        Friend Const HeadingLine As String = ""
        Friend Const PageNumHeading As String = ""
        Friend Const ReportHeader As String = ""
        Friend Const SubHeading1 As String = ""
        Friend Const SubHeading2 As String = ""
        Friend Const SubHeading3 As String = ""
        Friend Const TagCodeAnalysis As String = ""
        Friend Const TextField1 As String = ""
        Friend Const TextField2 As String = ""
        Friend Const TextField3 As String = ""
        Friend Const TextField4 As String = ""
        Friend Const TextField5 As String = ""
        Friend Const TextField6 As String = ""
        Friend Const TextField7 As String = ""
        Friend Const TitleDate As String = ""

    End Class

    ''' <summary>
    ''' P__Sale_Summary_Report and P_Sale_Order_Summary_Report keep their double and single
    ''' underscores as they stand and are distinct names.
    ''' </summary>
    Friend NotInheritable Class SystemMessages

        Friend Const P_Sale_Order_Summary_Report As String = ""
        Friend Const P__Sale_Summary_Report As String = ""

    End Class

End Namespace
