' The names that GeneralSettingsForm, RoomStatusForm, FontSettingsForm and RateEditForm read.
' The setting keys that are written under one name and read under
' another point at the gEnumSettingCode member the form reads them with. The SQL texts, message
' texts and the names of the program's hidden table are not in the repo: they are empty.
Module GeneralSettingsNames

    ' Setting keys written by GeneralSettingsForm.SaveSettings; LoadSettingsControls reads them
    ' through gEnumSettingCode.
    Friend Const gs_gstrELTETIX_CompliFolioNoIncremental As gEnumSettingCode = gEnumSettingCode.CompliFolioNumber
    Friend Const gs_gstrELTETIX_CompliFolioPrefix As gEnumSettingCode = gEnumSettingCode.CompliFolioPrefix
    Friend Const gs_gstrELTETIX_TypeofFolioNoResIncre As gEnumSettingCode = gEnumSettingCode.FolioNoOptionRes
    Friend Const gs_gstrELTETIX_FolioNoResIncremental As gEnumSettingCode = gEnumSettingCode.FolioNumberRes
    Friend Const gs_gstrELTETIX_FolioPrefixRes As gEnumSettingCode = gEnumSettingCode.FolioPrefixRes
    Friend Const gs_gstrELTETIX_TypeOfCompliFolioNoRes As gEnumSettingCode = gEnumSettingCode.CompliFolioNoOptionRes
    Friend Const gs_gstrELTETIX_CompliFolioNoResIncremental As gEnumSettingCode = gEnumSettingCode.CompliFolioNumberRes
    Friend Const gs_gstrELTETIX_CompliFolioPrefixRes As gEnumSettingCode = gEnumSettingCode.CompliFolioPrefixRes
    Friend Const gs_gstrELTETIX_TypeofFolioNoBkInc As gEnumSettingCode = gEnumSettingCode.FolioNoOptionBooking
    Friend Const gs_gstrELTETIX_FolioNoBkIncremental As gEnumSettingCode = gEnumSettingCode.FolioNumberBooking
    Friend Const gs_gstrELTETIX_FolioPrefixBk As gEnumSettingCode = gEnumSettingCode.FolioPrefixBooking
    Friend Const gs_gstrELTETIX_TypeofCompliFolioBkInc As gEnumSettingCode = gEnumSettingCode.CompliFolioNoOptionBooking
    Friend Const gs_gstrELTETIX_CompliFolioNoBkIncremental As gEnumSettingCode = gEnumSettingCode.CompliFolioNumberBooking
    Friend Const gs_gstrELTETIX_CompliFolioPrefixBk As gEnumSettingCode = gEnumSettingCode.CompliFolioPrefixBooking
    Friend Const gs_gstrELTETIX_TypeOfReceiptNo As gEnumSettingCode = gEnumSettingCode.ReceiptType
    Friend Const gs_gstrELTETIX_ReceiptNoIncremental As gEnumSettingCode = gEnumSettingCode.ReceiptNumber
    Friend Const gs_gstrELTETIX_TypeofGroupFolioNo As gEnumSettingCode = gEnumSettingCode.FolioNoOptionGroup
    Friend Const gs_gstrELTETIX_GroupFolioNoIncremental As gEnumSettingCode = gEnumSettingCode.FolioNumberGroup
    Friend Const gs_gstrELTETIX_GroupFolioNoPrefix As gEnumSettingCode = gEnumSettingCode.FolioPrefixGroup
    Friend Const gs_gstrELTETIX_BSIncremental As gEnumSettingCode = gEnumSettingCode.BusinessSourceInvoiceNumber
    Friend Const gs_gstrELTETIX_BSInvoiceNumberPrefix As gEnumSettingCode = gEnumSettingCode.BusinessSourceInvoicePrefix
    Friend Const gs_gstrELTETIX_BSInvoiceNumberOption As gEnumSettingCode = gEnumSettingCode.BusinessSourceInvoiceOption
    Friend Const gc_gstrELTETIX_LockDaysAfter As gEnumSettingCode = gEnumSettingCode.LockDaysAfter
    Friend Const gc_gstrELTETIX_DepositRefundOnCheckOut As gEnumSettingCode = gEnumSettingCode.RefundDipositOnCheckOut
    Friend Const gc_gstrELTETIX_Show_Guest_Data_Verification As gEnumSettingCode = gEnumSettingCode.ShowGuestDataVerification
    Friend Const gcstrELTETIX_RecordPurgeNoOfYear As gEnumSettingCode = gEnumSettingCode.NoOfYear
    ' The stored year count that GenerateRateSchedule extends.
    Friend Const InfoFinancialYear As gEnumSettingCode = gEnumSettingCode.NoOfYear
    Friend Const InfoWeekOffDays As String = "WeekOffDays"

    ' The rate schedule's columns and parameters (default_start_year is named in FillRateTable).
    Friend Const FLD_QUARTER_ID As String = "quarter_id"
    Friend Const FLD_END_DATE As String = "end_date"
    Friend Const FLD_ALLOTMENT_NO_OF_YEARS As String = "allotment_no_of_years"
    Friend Const FLD_DEFAULT_START_YEAR As String = "default_start_year"
    Friend Const FLD_DEFAULT_QUARTER_1_AMOUNT As String = "default_quarter_1_amount"
    Friend Const FLD_DEFAULT_QUARTER_2_AMOUNT As String = "default_quarter_2_amount"
    Friend Const FLD_DEFAULT_QUARTER_3_AMOUNT As String = "default_quarter_3_amount"
    Friend Const FLD_DEFAULT_QUARTER_4_AMOUNT As String = "default_quarter_4_amount"
    Friend Const FLD_DEFAULT_QUARTER_5_AMOUNT As String = "default_quarter_5_amount"
    Friend Const FLD_DEFAULT_QUARTER_6_AMOUNT As String = "default_quarter_6_amount"
    Friend Const FLD_DEFAULT_QUARTER_7_AMOUNT As String = "default_quarter_7_amount"
    Friend Const FLD_DEFAULT_QUARTER_8_AMOUNT As String = "default_quarter_8_amount"
    Friend Const FLD_DEFAULT_QUARTER_9_AMOUNT As String = "default_quarter_9_amount"
    Friend Const FLD_DEFAULT_QUARTER_10_AMOUNT As String = "default_quarter_10_amount"
    Friend Const FLD_BATCH_ID As String = "batch_id"
    Friend Const FLD_DEFAULT_CONF_TYPE_ID As String = "default_conf_type_id"
    Friend Const FLD_RECORD_ID As String = "record_id"
    Friend Const FLD_INPUT_DATE_FROM As String = "input_date_from"
    Friend Const FLD_INPUT_DATE_TO As String = "input_date_to"

    ' SQL texts (not in the repo).
    Friend Const PayI As String = ""
    Friend Const BUSINESS_CODE_MODULE_SQL As String = ""
    Friend Const SqlGetFinancialYearEndDate As String = ""
    Friend Const SqlHotelFindDefaultYesOrNoPerDayCurrentYear As String = ""
    Friend Const SqlHotelInsertDefaultYesOrNoPerDayBySingle As String = ""
    Friend Const SqlHotelDeleteDefaultYesOrNoPerDayCurrentYear As String = ""
    Friend Const SqlHotelInsertDefaultYRP As String = ""
    Friend Const SqlHotelInsertYesOrNoPerDayBatchCoat As String = ""
    Friend Const SqlHotelInsertRateAmount As String = ""
    Friend Const SqlHotelInsertRateAmountToBackupTable As String = ""
    Friend Const SqlInitialSelectQuarterToProcess As String = ""
    Friend Const sql_INSERT_CALL_PQMHR As String = ""
    Friend Const sql_call_expand_indirect_from_direct As String = ""
    Friend Const QUERY_DISTINCT_TEXTPOSITION As String = ""
    Friend Const QUERY_DISTINCT_BUILDING As String = ""
    Friend Const QUERY_DISTINCT_FLOOR As String = ""
    Friend Const QUERY_FILTER_FLOOR_BUILDINGID As String = ""
    Friend Const END_QUOTE_PARENTHESIS As String = "')"
    Friend Const CONTROL_COLUMN_NAME As String = ""
    Friend Const LANG_COLOR As String = ""
    Friend Const LANG_TEXT As String = ""
    Friend Const gstrTAB_DELIMITER As String = vbTab

    ' Message texts (not in the repo; the localized lookup gives the message).
    Friend Const MSG_WARNING_MSG As String = ""
    Friend Const MSG_DELETE_SRC_CODE As String = ""
    Friend Const MSG_NO_CHNAGE_YEAR As String = ""
    Friend Const MSG_START_ACTION_PREFIX As String = ""
    Friend Const DISPLAY_MESSAGE_HEIGHT_WIDTH_ZERO_NOT_ALLOW As String = ""
    Friend Const ASCCONST_DOT As String = "."
    Friend Const ASCCONST_STR_NEW_LINE As String = vbCrLf

    ' The reasons PasswordForm.ShowPrompt asks a supervisor's password for.
    Friend Const RIGHT_CALL_LOGGING_ON As String = ""
    Friend Const RIGHT_BACKDATED_INVOICE_ALLOWED As String = ""

    ' The caption placeholders replaced by the property's unit title.
    Friend Const LANG_STR_NAME As String = "Unit"
    Friend Const MACRO_TASK_NAME As String = "Unit"

    ' FontSettingsForm's default button font, and the key that puts the caret in the font box.
    Friend Const DEFAULT_FONT_NAME As String = "Tahoma"
    Friend Const DEFAULT_FONT_FOCUS As String = "{HOME}"

    ' RateEditForm: the edit key a double-click sends to the grid, the key its rows are released
    ' under, and the terms of its rows.
    Friend Const FORMATTED_EDIT_CHAR As String = "{F2}"
    Friend Const MODULE_OBJECTID_PRODUCTION_VALUES As String = ""
    Friend Const SERVICE_VALUES_DESIGN_TERM As String = "Design"
    Friend Const SERVICE_VALUES_PREP_TERM As String = "Prep"
    Friend Const SERVICE_VALUES_CARE_AND_FEEDING_TERM As String = "Care and Feeding"
    Friend Const SERVICE_VALUES_MAP_TERM As String = "MAP"
    Friend Const SERVICE_VALUES_NEPA_TERM As String = "NEPA"
    Friend Const RATE_TERM_DESC As String = "Rate"
End Module

' How SaveSettings stores a Yes/No setting: the form reads it back as its gEnum*.Yes (1) or No (0).
Public Enum RegMode
    V_NoSetting = 0
    V_Setting = 1
    V_Ignore = 0
    V_DefaultZero = 1
End Enum

' The business source group id that ValidateBusinessSource counts (not in the repo).
Friend NotInheritable Class DBStringConst
    Friend Const BUSINESS_SRC_GROUP As String = ""
End Class

Namespace Global.ZALDETIA.LanguageConstant
    ' A stored flag: "1" is True.
    Public Enum enumTrueFalseValues
        [False] = 0
        [True] = 1
    End Enum
End Namespace

Namespace Global.ZALDETIA
    Public Module DatabaseConstant
        ' The separator of "percent,charge type" in the AuthorizePer setting (SaveSettings joins with ",").
        Public Const SQLComma As String = ","
    End Module
End Namespace
