' Missing pieces of the report forms: types and members that only these forms use and that exist
' nowhere in the repo, in the plainest form their callers imply. Texts that are not in the repo
' (SQL, report file names, report field names, numbered messages) are empty, like the hidden strings.

Partial Public Class DateReportForm
    ' Sort order of the day-end detail rows: payments before receipts.
    Private Enum DisplaySequence
        Payment
        Receive
    End Enum
End Class

Partial Public Class ReportForm7
    ' The shared RowKind values this report writes, and the level rows of its fund sections.
    Public Enum RowKind As Integer
        Summary = Global.Reports.RowKind.Summary
        Comparison = Global.Reports.RowKind.Comparison
        Asset = Global.Reports.RowKind.Asset
        Expense = Global.Reports.RowKind.Expense
        GPNS = Global.Reports.RowKind.GPNS
        BudgetSummary = Global.Reports.RowKind.BudgetSummary
        NetAssets = Global.Reports.RowKind.NetAssets
        CostOfGoodsSold = Global.Reports.RowKind.CostOfGoodsSold
        OperatingExpenses = Global.Reports.RowKind.OperatingExpenses
        OperatingReceipts = Global.Reports.RowKind.OperatingReceipts
        NetIncome = Global.Reports.RowKind.NetIncome
        Level9 = 9
        Level11 = 11
        Level12 = 12
    End Enum

    ' Account codes that bound the balance queries of BuildSummaryReport2.
    Private renKodeAkun01, renKodeAkun02, renKodeAkun03, renKodeAkun04, renKodeAkun05, renKodeAkun06 As String
End Class

Partial Public Class DailyActivityReport
    ' Gives the report grid the program's grid colours.
    Private Sub ApplyGridStyle(ByVal grid As FlexCell.Grid)
        grid.BackColorFixed = AppState.BackColorPrimary
        grid.BackColorFixedSel = AppState.BackColorSecondary
        grid.GridColor = AppState.BorderColorPrimary
        grid.CellBorderColorFixed = AppState.BorderColorSecondary
    End Sub
End Class

Partial Public Class DeskUserReportForm3
    ' Hidden-string lookup: decodes nothing.
    Private Function ba(ByVal s As String) As String
        Return ""
    End Function
End Class

Partial Public Class ReceiptReportForm3
    Private Enum vypTransType
        TransactionPayment
    End Enum
End Class

Partial Public Class BabyBirthReportForm
    Private Enum NicuState
        InNicu = 1
    End Enum
End Class

Partial Public Class MonthlyReportForm2
    Private Const qrySelReportVatTaxData As String = ""

    Private Class Literals
        Public Const qrySelLCTxns As String = ""
    End Class
End Class

Partial Public Class MonthlyReportForm9
    Private Class FnYearID
        Public Const frmMonthlySheet As String = "frmMonthlySheet"
    End Class

    ' Numbered message text: decodes nothing.
    Private Function msgTxt(ByVal n As Integer) As String
        Return ""
    End Function

    ' The name of the calling method, for error reports.
    Private ReadOnly Property fnCurrentMethod As String
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
        Get
            Return New System.Diagnostics.StackFrame(1).GetMethod().Name
        End Get
    End Property
End Class

Partial Public Class ReportViewerForm2
    Private Const ConstRepName As String = ""
    Private Const ConstRepNameField As String = ""
    Private Const ConstCorpNameField As String = ""
    Private Const ConstHeadingField As String = ""
    Private Const ConstPageNoField As String = ""
    Private Const ConstDateField As String = ""
    Private Const ConstDateSection As String = ""
    Private Const ConstParameterSelectionSection As String = ""
    Private Const ConstParameterSelectionList As String = ""
    Private Const ConstSQLSelect As String = ""
    Private Const ConstSQLWhere As String = ""
End Class

Partial Public Class ReportViewerForm17
    ' Placeholder in captions that is replaced by the program's name.
    Private Const FORM_CAPTION_MACHINE_NAME As String = ""
End Class

Partial Public Class DailyReport3
    Private Const DATASET_FIELD_PREFIX As String = ""
    Private Const DATASET_FIELD_SUFFIX As String = ""
End Class

Partial Public Class DateRangeReportForm9
    Private Const SP_Select_Bill_Register As String = ""
    Private Const str__REPORT_BILL_REGISTER As String = ""
    Private Const ASIFACTOR_REPORT As String = ""
    Private Const DISTRICT_NAME_REPORT As String = ""
    Private Const BILL_DATE_REPORT As String = ""
    Private Const DISTRICT_OFFICE_ADDRESS_REPORT As String = ""
    Private Const FROM_DATE_REPORT As String = ""
    Private Const TO_DATE_REPORT As String = ""
End Class

Partial Public Class ReportPreviewForm8
    Private Const SP_Select_Estimated_Grants_Received_Data As String = ""
    Private Const str__REPORT_ESTIMATED_GRANTS_RECEIVED_DATA As String = ""
    ' Placeholder in captions that is replaced by the program's name.
    Private Const DIST_CODE As String = ""
End Class
