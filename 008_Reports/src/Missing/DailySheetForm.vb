' Missing pieces of DailySheetForm (a fee sheet of another program): the names it uses that exist
' nowhere in the repo. Texts that are not in the repo (columns, query pieces, titles) are empty.
Partial Public Class DailySheetForm
    ' Columns of the fee tables and of the sheet.
    Private Const STR_MEMBERID As String = ""
    Private Const STR_RTNCHARGENAME As String = ""
    Private Const STR_ROLL As String = ""
    Private Const STR_RTNCHARGEID As String = ""
    Private Const STR_PAYMENTCATEGORY As String = ""
    Private Const STR_AMOUNT As String = ""
    Private Const STR_STUDENTNAME As String = ""
    Private Const STR_INVOICENO As String = ""
    Private Const STR_CLASSGROUPNAME As String = ""
    Private Const STR_SERVICEDATEFROM As String = ""
    Private Const STR_SERVICEDATETO As String = ""
    Private Const STR_ServiceFrDt As String = ""
    Private Const STR_ServiceToDt As String = ""
    Private Const STR_CHANNELNAME As String = ""
    Private Const STR_CHARGENAME As String = ""
    Private Const STR_GRANDTOTAL As String = ""
    Private Const STR_ROWTYPE As String = ""
    ' Pieces of the charge queries.
    Private Const STR_SELECTSTRMAX As String = ""
    Private Const STR_FNVIEWCHARGE As String = ""
    Private Const STR_FNCHARGE As String = ""
    Private Const STR_ORDERBY As String = ""
    Private Const STR_SPACE As String = " "
    ' Titles and headings of the sheet.
    Private Const gTitleDially As String = ""
    Private Const gTitleMonthly As String = ""
    Private Const gTitlePrint As String = ""
    Private Const gNetTotalString As String = ""
    Private Const gGridTotalString As String = ""
    Private Const gPageNumberString As String = ""
    Private Const gDateString As String = ""
    Private Const gTransactionMonth As String = ""
    Private Const gSessionName As String = ""
    Private Const gSessionCenter As String = ""
    Private Const gSessionClass As String = ""
    Private Const gSessionClassPeriod As String = ""
    Private Const gHeaderEntryDetailsString As String = ""
    Private Const gHeaderRollString As String = ""
    Private Const gHeaderBillNoString As String = ""
    Private Const gHeaderServiceFrString As String = ""
    Private Const gHeaderServiceToString As String = ""
    Private Const gHeaderAmountString As String = ""
    Private Const gHeaderGrandTotalString As String = ""
    Private Const gHeaderChannelNameString As String = ""
    Private Const gHeaderTotalAmountString As String = ""
    Private Const gQA_ScholarShip_Suffix As String = ""

    Private Enum gEnumQALedgerTitles
        DayWiseFinancialSummery
    End Enum
End Class
