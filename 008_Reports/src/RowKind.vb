''' <summary>
''' The kind of a report row, written into the rows' kind column so that the report can group and
''' format them.
''' </summary>
Public Enum RowKind As Integer
    Normal = 0
    Data
    Detail
    Summary
    Total
    GrandTotal
    Level
    Comparison
    Opening
    Closing
    Balance
    Asset
    NetAssets
    Expense
    CostOfGoodsSold
    OperatingExpenses
    OperatingReceipts
    NetIncome
    GPNS
    CashFlow
    BudgetSummary
    PeriodAmount
    MapLine
    ReadOnlyMapLine
    VoucherLine
    Charge
    Payment
    Tax
    Service
    Sales
    Memo
    Payback
    DeviceId
    ItemId
    LocationId
End Enum
