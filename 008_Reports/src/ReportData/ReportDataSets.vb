' The typed data sets that the report forms fill and hand to their reports. None of the
' program's own data sets fits them, so each holds just the tables its forms use, with the
' columns the forms name in the open; columns named through the hidden string table are not
' known and are left out (a form that adds its rows by those names fails there, as it does
' for every hidden name). Tables filled by a data adapter get their columns from the query.

''' <summary>Base of the report data sets: adds a table with text columns.</summary>
Public MustInherit Class TypedReportDataSet
    Inherits DataSet

    Protected Function AddTable(ByVal name As String, ByVal ParamArray columns() As String) As DataTable
        Dim table As DataTable = Tables.Add(name)
        For Each column As String In columns
            table.Columns.Add(column)
        Next
        Return table
    End Function
End Class

''' <summary>AccountReportForm (dgdReport) and DeskUserReportForm (bdqg).</summary>
Public Class ReportDataSet
    Inherits TypedReportDataSet
    Public ReadOnly Property dgdReport As DataTable = AddTable("dgdReport", "TRID", "TRSTDATE", "PDATE", "FCODE", "SECODE", "CONAME", "DCTORNAME", "ICARDNumber", "TPAMNT")
    Public ReadOnly Property bdqg As DataTable = AddTable("bdqg", "MASTER_DATE", "TRANS_NO", "CUSTOMERS_MT", "CUSTOMERS_MC", "DAILY_NSA", "AVG_PER_TABLE", "IVRT", "I_DAY_RESTOCK", "PC_DOLLAR", "PC_DOLLAR2", "PT_DOLLAR", "PT_DOLLAR2")
End Class

''' <summary>ReportPreviewForm4 and ReportViewerForm3 (folio); the other tables are filled by name.</summary>
Public Class ReportDataSet2
    Inherits TypedReportDataSet
    Public ReadOnly Property ReportTable As DataTable = AddTable("ReportTable")
    Public ReadOnly Property CompanyInfo As DataTable = AddTable("CompanyInfo")
End Class

''' <summary>ReportViewerForm5; its tables are filled by name.</summary>
Public Class ReportDataSet3
    Inherits TypedReportDataSet
End Class

''' <summary>DateReportForm3.</summary>
Public Class ReportDataSet4
    Inherits TypedReportDataSet
    Public ReadOnly Property DailySales As DataTable = AddTable("DailySales", "Type", "CardNo", "CardType", "RDate", "RHour", "RRate", "RFix", "RegularPayID", "RegularDate", "RegularHour", "RegularRate", "RegularFix", "MonthDate", "MonthEXPDate", "MonthFee", "MonthPayType", "ExtraHourNetFee")
End Class

''' <summary>ClassificationReportForm (ReportData) and DateReportForm (rdtDayEndSumDetl).</summary>
Public Class ReportDataSet5
    Inherits TypedReportDataSet
    Public ReadOnly Property ReportData As DataTable = AddTable("ReportData")
    Public ReadOnly Property rdtDayEndSumDetl As DataTable = AddTable("rdtDayEndSumDetl")
End Class

''' <summary>SalesReportForm.</summary>
Public Class ReportDataSet6
    Inherits TypedReportDataSet
    Public ReadOnly Property dt_AMB_REC As DataTable = AddTable("dt_AMB_REC", "SampleID", "WellID", "BacteriaName", "AssayDMSO", "AssayTubulin", "Initials")
End Class

''' <summary>ReportForm7 (statements) and ReportViewerForm10.</summary>
Public Class ReportDataSet7
    Inherits TypedReportDataSet
    Public ReadOnly Property ReportTable As DataTable = AddTable("ReportTable")
    Public ReadOnly Property SummaryTable As DataTable = AddTable("SummaryTable", "TColumn", "CYearVal", "PYearVal", "DeltaVal", "MulchVal", "LastMulchVal", "MDeltaVal", "GPNSFlag")
    Public ReadOnly Property ComparisonTable As DataTable = AddTable("ComparisonTable")
    Public ReadOnly Property TotalsTable As DataTable = AddTable("TotalsTable")
    Public ReadOnly Property dtlabarugirinci As DataTable = AddTable("dtlabarugirinci", "coaid", "urut", "totalkontrak", "totalkontraktahunan", "totalperubahan", "totalperubahanlalu", "totalsisa", "totalsisalalu")
    Public ReadOnly Property ClusterDetailsPerDay As DataTable = AddTable("ClusterDetailsPerDay", ClusterColumns)
    Public ReadOnly Property FieldFollowupReport As DataTable = AddTable("FieldFollowupReport", ClusterColumns)
    Public ReadOnly Property ReportTables As DataTableCollection = Tables

    Private Shared ReadOnly Property ClusterColumns As String()
        Get
            Return {"Date", "Time", "Province", "District", "Division", "Location", "SubLocation", "Village", "ClusterNo", "SampleNo", "Enumerator", "Enuname", "HHs", "HHsCleared", "HHsCollected", "Reason", "Note"}
        End Get
    End Property
End Class

''' <summary>ReportForm.</summary>
Public Class ReportDataSet8
    Inherits TypedReportDataSet
    Public ReadOnly Property DailyLivestockConsumption As DataTable = AddTable("DailyLivestockConsumption")
End Class

''' <summary>ReportPreviewForm6 (CloseBatch) and ReportViewerForm.</summary>
Public Class ReportDataSet9
    Inherits TypedReportDataSet
    Public ReadOnly Property CloseBatch As DataTable = AddTable("CloseBatch", "fieldnumber", "fieldserie", "fieldname", "fieldamount", "fieldinterest", "fieldmoratory", "fieldpremium", "fieldpefh", "fieldpehf", "fieldtotal")
End Class

''' <summary>GuestReportForm2 (tblRptPayment) and DailyReportForm5, whose tables are named through the hidden table.</summary>
Public Class ReportDataSet10
    Inherits TypedReportDataSet
    Public ReadOnly Property tblRptPayment As DataTable = AddTable("tblRptPayment", "TraDt", "PayMode", "BankName", "CrnNo", "TranType", "Cash", "Cheque", "CreditCard", "RTGS", "Debit", "Creditbr", "ClBalance")
End Class

''' <summary>DateRangeReportForm4 (_TM_DT) and GuestReportForm (DT01, DT02).</summary>
Public Class ReportDataSet11
    Inherits TypedReportDataSet
    Public ReadOnly Property _TM_DT As DataTable = AddTable("_TM_DT")
    Public ReadOnly Property DT01 As DataTable = AddTable("DT01")
    Public ReadOnly Property DT02 As DataTable = AddTable("DT02", "Field3", "Field4", "Field5", "Field6", "Field7", "Field9", "Field10", "Field15", "Field16", "Field17", "Field19", "Field20", "Field21", "Field22", "Field23", "Field24", "Field25", "Field30", "Field60", "Field89")
    Public ReadOnly Property ReportTables As DataTableCollection = Tables
End Class

''' <summary>SummaryReportForm and ReportViewerForm12.</summary>
Public Class ReportDataSet12
    Inherits TypedReportDataSet
    Public ReadOnly Property SummaryTable As DataTable = AddTable("SummaryTable")
    Public ReadOnly Property ReportTable As DataTable = AddTable("ReportTable")
    Public ReadOnly Property bdpl As DataTable = AddTable("bdpl")
End Class

''' <summary>DailyReportForm6 (ExceptionTable) and OccupancyReportForm (Reservations).</summary>
Public Class ReportDataSet13
    Inherits TypedReportDataSet
    Public ReadOnly Property ExceptionTable As DataTable = AddTable("ExceptionTable")
    Public ReadOnly Property Reservations As DataTable = AddTable("Reservations", "ReferenceNumber", "Site", "Room", "Class", "Agent", "Executive", "NationalityId", "PeopleOnBooking", "Amount", "TotalRooms", "CountOccupiedRoom", "AvgDailyRate", "RevPar")
End Class

''' <summary>MonthlyReportForm2 (VATTax_data) and ReportForm6.</summary>
Public Class ReportDataSet14
    Inherits TypedReportDataSet
    Public ReadOnly Property VATTax_data As DataTable = AddTable("VATTax_data", "RateID", "RateDesc", "SR_Amt", "PR_Amt", "CBRAmt", "SC_VT_Amt", "SC_NVT_Amt", "LC_VT_Amt", "LC_NVT_Amt", "TotVTax")
    Public ReadOnly Property ReportTables As DataTableCollection = Tables
End Class

''' <summary>DateReportForm2 (SummaryTable) and MonthlyReportForm4 (tblNonBookings).</summary>
Public Class ReportDataSet15
    Inherits TypedReportDataSet
    Public ReadOnly Property SummaryTable As DataTable = AddTable("SummaryTable")
    Public ReadOnly Property tblNonBookings As DataTable = AddTable("tblNonBookings", "Created", "Arrival", "Departure", "FirstName", "LastName", "NoOfPax", "NoOfRoomNights", "PackageName", "RoomRentOption", "BusinessSourceCategory")
End Class

''' <summary>DeskClerkReportForm.</summary>
Public Class ReportDataSet16
    Inherits TypedReportDataSet
    Public ReadOnly Property SummaryTable As DataTable = AddTable("SummaryTable")
End Class

''' <summary>MonthlyReportForm10; DailyTotals is Tables(0).</summary>
Public Class ReportDataSet17
    Inherits TypedReportDataSet
    Public ReadOnly Property DailyTotals As DataTable = AddTable("DailyTotals")
    Public ReadOnly Property MonthlySummary As DataTable = AddTable("MonthlySummary")
End Class

''' <summary>MonthlyReportForm11.</summary>
Public Class ReportDataSet18
    Inherits TypedReportDataSet
    Public ReadOnly Property PaymentJournal As DataTable = AddTable("PaymentJournal", "Deposit", "Personal", "CPF", "FWL", "HRLevy", "SVC", "ServiceCharges", "FoodPerDiem", "FreezingTube", "ProcessingDiscRely")
End Class

''' <summary>MonthlyReportForm12; its table is named through the hidden table.</summary>
Public Class ReportDataSet19
    Inherits TypedReportDataSet
End Class

''' <summary>BabyBirthReportForm.</summary>
Public Class ReportDataSet21
    Inherits TypedReportDataSet
    Public ReadOnly Property Moms As DataTable = AddTable("Moms", "JOB_PROGRESS_ELEMENT", "MOTHER_FIRST_NAME", "MOTHER_MIDDLE_NAME", "MOTHER_LAST_NAME", "CREATE_TIME", "Modified_Time", "Total_Babies", "WellBabies", "NICUBabies")
End Class

''' <summary>DateRangeReportForm7; rows are made by Tables(0).</summary>
Public Class ReportDataSet23
    Inherits TypedReportDataSet
    Public ReadOnly Property Table3 As DataTable = AddTable("Table3")
End Class

''' <summary>ReportViewerForm15; its tables are named through the hidden table.</summary>
Public Class ReportDataSet24
    Inherits TypedReportDataSet
End Class

''' <summary>DateRangeReportForm8.</summary>
Public Class ReportDataSet25
    Inherits TypedReportDataSet
    Public ReadOnly Property tblFinOSTardyAnalysisSummary As DataTable = AddTable("tblFinOSTardyAnalysisSummary", "Date", "OrderDate", "orderDate", "datePartToOrder", "fincatID", "fxnFinOSCat", "curItemRate", "blnBuyback", "intAuthorized", "NEW", "SHIFT", "Q", "QReversal", "MTD", "MTDReversal", "YTD", "Total")
End Class

''' <summary>DeskUserReportForm2.</summary>
Public Class ReportDataSet26
    Inherits TypedReportDataSet
    Public ReadOnly Property oDeskShowDetail As DataTable = AddTable("oDeskShowDetail", "TimeIntervalID", "AdmitDate", "AdmitDay", "PatientNo", "Patient", "SexCode", "Age", "FromDeptCode_1", "FromDeptCode_2", "FromDeptCode_3", "FromDeptCode_4", "FromDeptCode_5", "FromDeptCode_6")
    Public ReadOnly Property ReportTables As DataTableCollection = Tables
End Class

''' <summary>DeskUserReportForm3; its table is named through an encoded string.</summary>
Public Class ReportDataSet27
    Inherits TypedReportDataSet
End Class

''' <summary>ReportPreviewForm7.</summary>
Public Class ReportDataSet28
    Inherits TypedReportDataSet
    Public ReadOnly Property daPrintCementMill As DataTable = AddTable("daPrintCementMill", "material_ID", "material_desc", "material_quantity_estimated", "material_quantity_actual", "material_quantity_damage", "material_quantity_shortage")
End Class

''' <summary>DateRangeReportForm9; the adapter fills the register table.</summary>
Public Class ReportDataSet29
    Inherits TypedReportDataSet
    Public Const DT_REGISTER As String = "Register"
    Public ReadOnly Property Register As DataTable = AddTable(DT_REGISTER)
End Class

''' <summary>YearReportForm: one row a day (key column 0), one column a month, then the total.</summary>
Public Class ReportDataSet30
    Inherits TypedReportDataSet
    Public ReadOnly Property YearTable As DataTable = AddTable("YearTable", "Day", "Month1", "Month2", "Month3", "Month4", "Month5", "Month6", "Month7", "Month8", "Month9", "Month10", "Month11", "Month12", "Total")
    Public ReadOnly Property YearTables As DataTableCollection = Tables

    Public Sub New()
        YearTable.PrimaryKey = {YearTable.Columns(0)}
    End Sub
End Class

''' <summary>ReportViewerForm17.</summary>
Public Class ReportDataSet31
    Inherits TypedReportDataSet
    Public ReadOnly Property UnitByStatusData As DataTable = AddTable("UnitByStatusData", "Unit", "UnitStatus", "PatronLFName", "LabelTypeUOM", "DispenseDtTm", "DispenseDenied", "Firearm")
    Public ReadOnly Property ReportTables As DataTableCollection = Tables
End Class

''' <summary>YearReportForm2; ReportBuilder2 adds the columns of tblMain.</summary>
Public Class ReportDataSet33
    Inherits TypedReportDataSet
    Public ReadOnly Property tblMain As DataTable = AddTable("tblMain")
    Public ReadOnly Property tblCompany As DataTable = AddTable("tblCompany")
End Class

''' <summary>YearReportForm3; ReportBuilder2 adds the columns of r1.</summary>
Public Class ReportDataSet34
    Inherits TypedReportDataSet
    Public ReadOnly Property r1 As DataTable = AddTable("r1")
End Class

''' <summary>ReportPreviewForm.</summary>
Public Class ReportDataSet37
    Inherits TypedReportDataSet
    Public ReadOnly Property ReportTable As DataTable = AddTable("ReportTable")
End Class

''' <summary>DateRangeReportForm2; the adapter fills Invoices.</summary>
Public Class ReportDataSet38
    Inherits TypedReportDataSet
    Public ReadOnly Property Invoices As DataTable = AddTable("Invoices")
End Class

''' <summary>ReportViewerForm2; the adapter fills dtEvent.</summary>
Public Class ReportDataSet40
    Inherits TypedReportDataSet
    Public ReadOnly Property dtEvent As DataTable = AddTable("dtEvent")
End Class

''' <summary>DailyReportForm.</summary>
Public Class ReportDataSet42
    Inherits TypedReportDataSet
    Public ReadOnly Property DailyCollection As DataTable = AddTable("DailyCollection")
    Public ReadOnly Property DailyCollectionTotal As DataTable = AddTable("DailyCollectionTotal")
End Class

''' <summary>DailyReportForm2.</summary>
Public Class ReportDataSet43
    Inherits TypedReportDataSet
    Public ReadOnly Property DailyTransactions As DataTable = AddTable("DailyTransactions")
    Public ReadOnly Property ReportTables As DataTableCollection = Tables
End Class

''' <summary>DailyReportForm3; the adapter fills its tables by name.</summary>
Public Class ReportDataSet44
    Inherits TypedReportDataSet
End Class

''' <summary>DailyPaymentReportForm.</summary>
Public Class ReportDataSet46
    Inherits TypedReportDataSet
    Public ReadOnly Property DailyPayments As DataTable = AddTable("DailyPayments", "Initiated", "Room Number", "First Name", "Card Number", "Amount")
End Class

''' <summary>GridReportForm4.</summary>
Public Class GridDataSet
    Inherits TypedReportDataSet
    Public ReadOnly Property daPrintOutScheduledCementMill As DataTable = AddTable("daPrintOutScheduledCementMill", "material_desc", "material_earlier_quantity", "material_quantity_estimated", "material_quantity_actual", "material_quantity_damage", "material_quantity_shortage", "material_quantity_dispitem", "material_note", "countingSheet_by_whom")
End Class

''' <summary>GridReportForm; its table is named through the hidden table.</summary>
Public Class GridDataSet2
    Inherits TypedReportDataSet
End Class

''' <summary>GridReportForm3; its table is named through the hidden table.</summary>
Public Class GridDataSet3
    Inherits TypedReportDataSet
    Public ReadOnly Property TableList As DataTableCollection = Tables
End Class

''' <summary>ReportViewerForm16.</summary>
Public Class ReportData
    Inherits TypedReportDataSet
    Public ReadOnly Property ReportTable As DataTable = AddTable("ReportTable")
End Class

''' <summary>ReportForm2; the adapter fills its table by name.</summary>
Public Class ReportData2
    Inherits TypedReportDataSet
End Class

''' <summary>GridReportForm2: the grid's rows go to Details.</summary>
Public Class ReportData3
    Inherits TypedReportDataSet
    Public ReadOnly Property Details As New ReportDataTable

    Public Sub New()
        Tables.Add(Details)
    End Sub

    Public Class ReportDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("Details")
        End Sub
    End Class
End Class

''' <summary>SingleDateReportForm; the adapter fills SummaryTable.</summary>
Public Class SummaryDataSet
    Inherits TypedReportDataSet
    Public ReadOnly Property SummaryTable As DataTable = AddTable("SummaryTable")
End Class

''' <summary>MonthlyReportForm7; ReportBuilder2 adds the columns of Summary.</summary>
Public Class MonthlyDataSet
    Inherits TypedReportDataSet
    Public ReadOnly Property Summary As DataTable = AddTable("Summary")
End Class

''' <summary>DateRangeReportForm.</summary>
Public Class DateRangeDataSet
    Inherits TypedReportDataSet
    Public ReadOnly Property ReportTable As DataTable = AddTable("ReportTable")
End Class

''' <summary>PaymentReceiptForm: the invoice, its payment and its line items (filled by the adapter).</summary>
Public Class ReceiptDataSet
    Inherits TypedReportDataSet
    Public ReadOnly Property dsInvoiceInvoice As DataTable = AddTable("dsInvoiceInvoice", "CustomerNo", "CompanyName", "ContactName", "SalesOrderDate", "SalesRep", "ShipStreet1", "ShipStreet2", "ShipStreet3", "ShipStreet4", "ShipStreet5", "OurComments")
    Public ReadOnly Property dsInvoicePayment As DataTable = AddTable("dsInvoicePayment", "PayType", "PayCardNo", "PGExpDate", "PGState", "PGCountry")
    Public ReadOnly Property dsInvoiceLineItem As DataTable = AddTable("dsInvoiceLineItem")
End Class
