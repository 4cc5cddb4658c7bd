' Lets the user pick a business source for an account over a date range, shows that source's
' contact details and rate list, and edits its commission terms: none, a fixed amount, or
' percentages of rent, occupancy tax, other charges and sales tax. It also edits the prepaid-rent,
' apply-rate and tax-exempt flags. The caller fills the fields through the Set methods, calls
' OpenForEdit to show the dialog modally, and reads the results back through the Get methods when
' it returns True. Load fills the controls from the fields, and clicking a business source row
' reloads every panel from the database. OK copies the control states back into the fields, and in
' one action mode it can rewrite the invoice's stored commission rows. The
' boolIsChangeBusinessSource flag stays False while the form loads, so most change handlers ignore
' the control updates made during loading.
Imports System.Data.SqlClient
Imports Resources2

Public Class CommissionForm

#Region "Variable Declaration"
    ''' <summary>
    ''' Prefix joined to a per-method suffix in every AppState.HandleError call, so a logged error
    ''' names the routine that raised it.
    ''' </summary>
    Private FileName As String = StringTable.GetString2(123812)
    ''' <summary>
    ''' Concatenated into the business source grid criteria and passed to the commission stored
    ''' procedure in EditOpenCommissions.
    ''' </summary>
    Private intOwnerID As Integer
    ''' <summary>
    ''' Currently chosen business source. A value of zero or less means none is chosen, and
    ''' btnOK_Click then refuses to close. dgBusinessSource_CellClick overwrites it from column 0 of
    ''' the clicked row.
    ''' </summary>
    Private intSelectedBusinessSourceID As Integer
    Private intExtraID As Integer
    ''' <summary>
    ''' Written by LoadRateItemList from the level read for the business source, falling back to 1
    ''' when that level is zero or less. It is then used as a rate query parameter.
    ''' </summary>
    Private intRateTier As Integer
    ''' <summary>
    ''' Whether the business source's rate replaces the rent. The rate button's change handler and
    ''' btnOK_Click both rewrite it, and OK asks for confirmation before keeping True.
    ''' </summary>
    Private boolApplyRate As Boolean = False
    ''' <summary>
    ''' Value returned by OpenForEdit. Only btnOK_Click sets it True, immediately before closing the
    ''' form, and btnCancel_Click sets it False.
    ''' </summary>
    Private bOK As Boolean = False
    ''' <summary>
    ''' Start of the stay. It is the minimum date of the due-date picker and the base from which
    ''' btnOK_Click counts the commission due days.
    ''' </summary>
    Private dStartDate As Date
    Private dEndDate As Date
    Private intAccountNum As Integer
    ''' <summary>
    ''' Taken from column 3 of the selected rate row whenever a rate row is clicked, the apply-rate
    ''' button changes while checked, or OK is pressed with apply-rate on. Val turns a blank or
    ''' non-numeric cell into 0.
    ''' </summary>
    Private dblRentAmount As Double
    Private dblRoomRate As Double
    Private dblExtraGuestRate As Double
    Private dblExtraPersonRate As Double
    Private dblChildRate As Double
    Private dblTotalRate As Double
    ''' <summary>
    ''' False while the form loads, so the TextChanged, ValueChanged, Click and ButtonSpec handlers
    ''' return without acting. The first Activated event sets it True. LoadBusinessSourceCache
    ''' clears it only around setting the commission button and combo, and sets it True again
    ''' afterwards.
    ''' </summary>
    Private boolIsChangeBusinessSource As Boolean
    ''' <summary>
    ''' Index into cboCommissionOn. 0 is the currency-symbol item and means a fixed amount. 1 means
    ''' percentages. EditOpenCommissions treats 1 as percentages and every other value as the fixed
    ''' amount.
    ''' </summary>
    Private shtCommissionOn As Short
    ''' <summary>
    ''' Number of days until commission is due. The picker's ValueChanged handler counts from
    ''' AppState.LastBusinessDate, whereas LoadBusinessSourceCache and btnOK_Click set it from
    ''' dStartDate-based values. btnOK_Click runs last, so its value is the one the caller reads.
    ''' </summary>
    Private intCommissionDueDays As Integer
    ''' <summary>
    ''' Fixed commission amount. btnOK_Click zeroes it when commission is off and reads it from the
    ''' text box in fixed mode. In percentage mode it keeps its earlier value.
    ''' </summary>
    Private dblCommissionAmount As Double
    ''' <summary>
    ''' The four percentages are stored as whole percent numbers; 10 means 10%. Every calculation
    ''' divides them by 100.
    ''' </summary>
    Private dblPercentageOnRent As Double
    Private dblPercentageOnOtherCharges As Double
    Private dblPercentageOnOccupancy As Double
    Private dblPercentageOnSalesTax As Double
    Private boolIsApplyCommission As Boolean
    ''' <summary>
    ''' Due date as text produced by DateFormatting.FormatDate. btnOK_Click sets it to empty when
    ''' commission is off. LoadControls compares it numerically with the formatted start date to
    ''' choose the picker's initial value.
    ''' </summary>
    Private strDueDate As String
    Private intRatePlanID As Integer
    Private intHostID As Integer
    Private intLastEditID As Integer
    Private intConfigID As Integer
    Private intUniqueID As Integer
    Private strActionMode As String
    ''' <summary>
    ''' Invoice whose commission rows EditOpenCommissions rewrites. The rewrite is offered only when
    ''' this value is greater than 0.
    ''' </summary>
    Private intInvoiceID As Integer
    Private strUserName As String
    ''' <summary>
    ''' In one action mode, LoadControls disables the commission group when this is 0. btnOK_Click
    ''' offers the invoice rewrite only when it is 1.
    ''' </summary>
    Private intEditMode As Integer
    ''' <summary>
    ''' In the same action mode, a value of 0 makes LoadControls disable the business source group.
    ''' </summary>
    Private intOtherMode As Integer
    ''' <summary>
    ''' On OK, the snapshot and backup copies below are set equal to this flag, so all three agree
    ''' after the dialog is confirmed.
    ''' </summary>
    Private boolIsPrepaidRent As Boolean
    Private boolIsPrepaidRentSnapshot As Boolean
    Private boolIsPrepaidRentBackup As Boolean
    ''' <summary>
    ''' True when LoadRateItemList found no level greater than 0 for the business source, meaning
    ''' its rate list comes from the adjusted-amount query.
    ''' </summary>
    Private boolNoRows As Boolean
    ''' <summary>
    ''' Keys 0 to 5 hold amounts from the first row of the level query. LoadRateItemList replaces
    ''' this dictionary, and dicLevelCounts below, with new instances on every call, so a dictionary
    ''' set from outside is discarded on the next load.
    ''' </summary>
    Private dicLevelAmounts As Dictionary(Of Integer, Double)
    Private dicLevelCounts As Dictionary(Of Integer, Integer)
    ''' <summary>
    ''' The four Original fields are written only by their Set methods. LoadBusinessSourceFlags
    ''' restores the buttons from them when the user clicks back to the original business source.
    ''' </summary>
    Private intOriginalBusinessSourceID As Integer
    Private boolOriginalApplyRate As Boolean
    Private boolOriginalPrepaidRent As Boolean
    Private boolOriginalApplyCommission As Boolean
    ''' <summary>
    ''' Current tax-exempt choice. btnOK_Click compares it with _originalTaxExempt to decide whether
    ''' a tax-exempt command must run, and in which direction.
    ''' </summary>
    Public _isTaxExempt As Boolean
    Public _originalTaxExempt As Boolean
    ' Variables used to identify indexes of the rate list
    Private Const RL_PricePerRoom As Integer = 0
    Private Const RL_ExtraGuest As Integer = 1
    Private Const RL_BookingType As Integer = 2
    Private Const RL_Duration As Integer = 3
    Private Const RL_Start As Integer = 4
    Private Const RL_NumChildren As Integer = 5
    Private Const RL_NumExtraPerson As Integer = 6
    Private Const RL_NumAdults As Integer = 7
    Private Const RL_NumRooms As Integer = 8

    ' Totals used to calculate the commission amount
    Private dblRentRate As Double = 0.0
    Private dblOccupancyRate As Double = 0.0
    Private dblOtherChargeRate As Double = 0.0
    Private dblSalesTaxRate As Double = 0.0
    ''' <summary>
    ''' Read from the business source's detail row by LoadGuestData and exposed only through
    ''' GetCommissionLocked.
    ''' </summary>
    Private boolCommissionLocked As Boolean = False
#End Region

#Region "Properties Definition"
    Public Function GetPrepaidRent() As Boolean
        Return boolIsPrepaidRent
    End Function

    ''' <summary>
    ''' Also records the original value, which LoadBusinessSourceFlags restores when the user
    ''' returns to the first business source. The Set methods for business source, apply rate,
    ''' commission and tax exempt do the same.
    ''' </summary>
    Public Sub SetPrepaidRent(ByVal value As Boolean)
        boolIsPrepaidRent = value
        boolOriginalPrepaidRent = value
    End Sub

    Public Function GetPrepaidRentSnapshot() As Boolean
        Return boolIsPrepaidRentSnapshot
    End Function

    Public Sub SetPrepaidRentSnapshot(ByVal value As Boolean)
        boolIsPrepaidRentSnapshot = value
    End Sub

    Public Function GetPrepaidRentBackup() As Boolean
        Return boolIsPrepaidRentBackup
    End Function

    Public Sub SetPrepaidRentBackup(ByVal value As Boolean)
        boolIsPrepaidRentBackup = value
    End Sub

    Public Function GetInvoiceId() As Integer
        Return intInvoiceID
    End Function

    Public Sub SetInvoiceId(ByVal value As Integer)
        intInvoiceID = value
    End Sub

    Public Function GetActionMode() As String
        Return strActionMode
    End Function

    Public Sub SetActionMode(ByVal value As String)
        strActionMode = value
    End Sub

    Public Function GetUserName() As String
        Return strUserName
    End Function

    Public Sub SetUserName(ByVal value As String)
        strUserName = value
    End Sub

    Public Function GetLastEditId() As Integer
        Return intLastEditID
    End Function

    Public Sub SetLastEditId(ByVal value As Integer)
        intLastEditID = value
    End Sub

    Public Function GetHostId() As Integer
        Return intHostID
    End Function

    Public Sub SetHostId(ByVal value As Integer)
        intHostID = value
    End Sub

    Public Function GetExtraId() As Integer
        Return intExtraID
    End Function

    Public Sub SetExtraId(ByVal value As Integer)
        intExtraID = value
    End Sub

    Public Function GetUniqueId() As Integer
        Return intUniqueID
    End Function

    Public Sub SetUniqueId(ByVal value As Integer)
        intUniqueID = value
    End Sub

    Public Function GetEditMode() As Integer
        Return intEditMode
    End Function

    Public Sub SetEditMode(ByVal value As Integer)
        intEditMode = value
    End Sub

    Public Function GetOtherMode() As Integer
        Return intOtherMode
    End Function

    Public Sub SetOtherMode(ByVal value As Integer)
        intOtherMode = value
    End Sub

    Public Function GetOwnerId() As Integer
        Return intOwnerID
    End Function

    Public Sub SetOwnerId(ByVal value As Integer)
        intOwnerID = value
    End Sub

    Public Function GetBusinessSourceId() As Integer
        Return intSelectedBusinessSourceID
    End Function

    ''' <summary>
    ''' Setting the original ID here marks which source LoadBusinessSourceFlags restores without a
    ''' query. It also makes btnCancel_Click skip its question, because the original is then greater
    ''' than 0.
    ''' </summary>
    Public Sub SetBusinessSourceId(ByVal value As Integer)
        intSelectedBusinessSourceID = value
        intOriginalBusinessSourceID = value
    End Sub

    Public Function GetRateTier() As Integer
        Return intRateTier
    End Function

    Public Sub SetRateTier(ByVal value As Integer)
        intRateTier = value
    End Sub

    ''' <summary>
    ''' Read-only from outside; the rent amount is set only by the grid and button handlers inside
    ''' the form.
    ''' </summary>
    Public Function GetRentAmount() As Double
        Return dblRentAmount
    End Function

    Public Function GetApplyRate() As Boolean
        Return boolApplyRate
    End Function

    Public Sub SetApplyRate(ByVal value As Boolean)
        boolApplyRate = value
        boolOriginalApplyRate = value
    End Sub

    Public Function GetCommissionOnIndex() As Short
        Return shtCommissionOn
    End Function

    Public Sub SetCommissionOnIndex(ByVal value As Short)
        shtCommissionOn = value
    End Sub

    Public Function GetDueDays() As Integer
        Return intCommissionDueDays
    End Function

    Public Sub SetDueDays(ByVal value As Integer)
        intCommissionDueDays = value
    End Sub

    Public Function GetCommissionAmount() As Double
        Return dblCommissionAmount
    End Function

    Public Sub SetCommissionAmount(ByVal value As Double)
        dblCommissionAmount = value
    End Sub

    Public Function GetRentPercent() As Double
        Return dblPercentageOnRent
    End Function

    Public Sub SetRentPercent(ByVal value As Double)
        dblPercentageOnRent = value
    End Sub

    Public Function GetOtherChargePercent() As Double
        Return dblPercentageOnOtherCharges
    End Function

    Public Sub SetOtherChargePercent(ByVal value As Double)
        dblPercentageOnOtherCharges = value
    End Sub

    Public Function GetOccupancyTaxPercent() As Double
        Return dblPercentageOnOccupancy
    End Function

    Public Sub SetOccupancyTaxPercent(ByVal value As Double)
        dblPercentageOnOccupancy = value
    End Sub

    Public Function GetSalesTaxPercent() As Double
        Return dblPercentageOnSalesTax
    End Function

    Public Sub SetSalesTaxPercent(ByVal value As Double)
        dblPercentageOnSalesTax = value
    End Sub

    Public Function GetCommissionEnabled() As Boolean
        Return boolIsApplyCommission
    End Function

    Public Sub SetCommissionEnabled(ByVal value As Boolean)
        boolIsApplyCommission = value
        boolOriginalApplyCommission = value
    End Sub

    Public Function GetDueDateText() As String
        Return strDueDate
    End Function

    Public Sub SetDueDateText(ByVal value As String)
        strDueDate = value
    End Sub

    Public Function GetNoRowsFlag() As Boolean
        Return boolNoRows
    End Function

    Public Sub SetNoRowsFlag(ByVal value As Boolean)
        boolNoRows = value
    End Sub

    Public Function GetLevelAmounts() As Dictionary(Of Integer, Double)
        Return dicLevelAmounts
    End Function

    ''' <summary>
    ''' LoadRateItemList allocates new dictionaries on every call, so a value set here lasts only
    ''' until the next rate list load.
    ''' </summary>
    Public Sub SetLevelAmounts(ByVal value As Dictionary(Of Integer, Double))
        dicLevelAmounts = value
    End Sub

    Public Function GetLevelCounts() As Dictionary(Of Integer, Integer)
        Return dicLevelCounts
    End Function

    Public Sub SetLevelCounts(ByVal value As Dictionary(Of Integer, Integer))
        dicLevelCounts = value
    End Sub

    Public Function GetIsTaxExempt() As Boolean
        Return _isTaxExempt
    End Function

    Public Sub SetIsTaxExempt(ByVal value As Boolean)
        _isTaxExempt = value
        _originalTaxExempt = value
    End Sub

    Public Function GetRentRate() As Double
        Return dblRentRate
    End Function

    ''' <summary>
    ''' The four rate setters are the only way these totals get a value; CalculateCommissionAmount
    ''' reads them whenever a percentage box changes.
    ''' </summary>
    Public Sub SetRentRate(ByVal value As Double)
        dblRentRate = value
    End Sub

    Public Function GetOccupancyRate() As Double
        Return dblOccupancyRate
    End Function

    Public Sub SetOccupancyRate(ByVal value As Double)
        dblOccupancyRate = value
    End Sub

    Public Function GetOtherChargeRate() As Double
        Return dblOtherChargeRate
    End Function

    Public Sub SetOtherChargeRate(ByVal value As Double)
        dblOtherChargeRate = value
    End Sub

    Public Function GetSalesTaxRate() As Double
        Return dblSalesTaxRate
    End Function

    Public Sub SetSalesTaxRate(ByVal value As Double)
        dblSalesTaxRate = value
    End Sub

    Public Function GetCommissionLocked() As Boolean
        Return boolCommissionLocked
    End Function

    Public Sub SetCommissionLocked(ByVal value As Boolean)
        boolCommissionLocked = value
    End Sub
#End Region

#Region "Form Related Methods"

    ' Shows the form for selecting a business source and returns whether OK was pressed.
    Public Function OpenForEdit(ByVal intAccountNumber As Integer, ByVal intUseConfigID As Integer, ByVal intUseRatePlanID As Integer, ByVal dStart As Date, ByVal dEnd As Date) As Boolean
        ' OpenForEdit stores the stay context, then ShowDialog blocks until the form closes. The
        ' Set methods must be called before this point, because the Load handler reads those
        ' fields while building the controls.
        intAccountNum = intAccountNumber
        dStartDate = dStart
        dEndDate = dEnd
        intRatePlanID = intUseRatePlanID
        intConfigID = intUseConfigID
        Me.ShowDialog()
        ' True only when btnOK_Click finished its work and closed the form. Cancel, or closing the
        ' window any other way, returns False.
        Return bOK
    End Function

    ' Loads the business sources grid.
    Private Sub LoadBusinessSourceGrid()
        Dim dicParams As Dictionary(Of String, String)
        Dim strCriteria As String = ""
        Try
            dicParams = New Dictionary(Of String, String)

            ' Compares the two dates as numbers produced by Val. When the system date is later
            ' than the reference date, the query takes one parameter, the reference date.
            ' Otherwise it takes two, the system date and the reference date.
            If Val(AppState.SystemDateText) > Val(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)) Then
                strCriteria = StringTable.GetString2(124204) & CStr(intOwnerID) & StringTable.GetString2(124208)
                dicParams.Add(StringTable.GetString2(124212), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
            Else
                strCriteria = StringTable.GetString2(124216) & CStr(intOwnerID) & StringTable.GetString2(124220)
                dicParams.Add(StringTable.GetString2(124224), AppState.SystemDateText)
                dicParams.Add(StringTable.GetString2(124228), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
            End If
            strCriteria = strCriteria & StringTable.GetString2(124232)

            ' The grid is bound through a local variable, which is then written back to the field.
            Dim dgGrid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView = dgBusinessSource
            DatabaseModule.BindGridWithParameters(strCriteria, dgGrid, dicParams, False)
            dgBusinessSource = dgGrid

            ' Formatting grid to show only the business source name
            With dgBusinessSource
                ' Column 0 holds the business source ID, which OnActivatedForm and
                ' dgBusinessSource_CellClick read. Column 1, the name, takes all remaining width.
                ' Headers are hidden, so the header text set below is not shown.
                .Columns(1).Width = SalesHelpers.CalculateGridRemainingWidth(dgBusinessSource, 1, 14)
                .Columns(1).HeaderText = Localizer.GetText(250, StringTable.GetString2(124236))
                .ColumnHeadersVisible = False
            End With

        Catch ex As Exception
            AppState.HandleError(FileName & StringTable.GetString2(124240), ex.Message, "")
        Finally
            ' Runs whether or not binding failed; errors are reported through HandleError and the
            ' grid keeps whatever it had.
            dicParams = Nothing
        End Try
    End Sub

    ' Loads the rate items of the selected business source into the rate grid.
    Private Sub LoadRateItemList()
        Dim sqlComm As SqlClient.SqlCommand
        Dim sqlDR As SqlDataReader
        Dim dblExtraAdultAmount As Double
        Dim dblRoomAmount As Double
        Dim dblExceedAdultsAmount As Double
        Dim dblExceedChildrenAmount As Double
        Dim dblExceedPersonAmount As Double
        Dim dblExtraChildAmount As Double
        Dim dicParams As Dictionary(Of String, String)
        Dim intLevel As Integer
        Dim strSQL As String = ""
        sqlComm = Nothing
        sqlDR = Nothing

        Try
            dicParams = New Dictionary(Of String, String)
            ' Replaced on every call, so level values from a previously selected business source
            ' never carry over to the next one.
            dicLevelAmounts = New Dictionary(Of Integer, Double)
            dicLevelCounts = New Dictionary(Of Integer, Integer)

            ' First query, keyed by business source ID. Only its first row is read: one level, six
            ' amounts stored at keys 0 to 5, and six counts stored at keys 0 to 5.
            strSQL = StringTable.GetString2(124244) & CStr(intSelectedBusinessSourceID) & StringTable.GetString2(124248)
            sqlComm = New SqlClient.SqlCommand
            With sqlComm
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strSQL
                sqlDR = .ExecuteReader
            End With
            ' When this query returns no rows, intLevel keeps its default of 0, the dictionaries
            ' stay empty, and the code below takes the adjusted-amount branch.
            If sqlDR.HasRows Then
                sqlDR.Read()
                intLevel = CInt(sqlDR(StringTable.GetString2(124252)))
                dicLevelAmounts.Add(0, CDbl(sqlDR(StringTable.GetString2(124256))))
                dicLevelAmounts.Add(1, CDbl(sqlDR(StringTable.GetString2(124260))))
                dicLevelAmounts.Add(2, CDbl(sqlDR(StringTable.GetString2(124264))))
                dicLevelAmounts.Add(3, CDbl(sqlDR(StringTable.GetString2(124268))))
                dicLevelAmounts.Add(4, CDbl(sqlDR(StringTable.GetString2(124272))))
                dicLevelAmounts.Add(5, CDbl(sqlDR(StringTable.GetString2(124276))))
                dicLevelCounts.Add(0, CInt(sqlDR(StringTable.GetString2(124280))))
                dicLevelCounts.Add(1, CInt(sqlDR(StringTable.GetString2(124284))))
                dicLevelCounts.Add(2, CInt(sqlDR(StringTable.GetString2(124288))))
                dicLevelCounts.Add(3, CInt(sqlDR(StringTable.GetString2(124292))))
                dicLevelCounts.Add(4, CInt(sqlDR(StringTable.GetString2(124296))))
                dicLevelCounts.Add(5, CInt(sqlDR(StringTable.GetString2(124300))))
            End If
            sqlDR.Close()

            ' Examples: a level of 3 gives rate tier 3 and boolNoRows False. A level of 0, or no
            ' row at all, gives tier 1 and boolNoRows True.
            If intLevel <= 0 Then
                intRateTier = 1
                boolNoRows = True
            Else
                intRateTier = intLevel
                boolNoRows = False
            End If

            ' A configuration ID greater than 0 selects the configuration-based rate query.
            ' Otherwise the rate plan and tier query is used. The same choice decides which
            ' parameters are added below.
            If intConfigID > 0 Then
                strSQL = StringTable.GetString2(124304)
            Else
                strSQL = StringTable.GetString2(124308)
            End If

            ' Without a positive level, the chosen query runs directly to fetch six base amounts.
            ' Those amounts are passed through ApplyRateAdjustments and then bound into a
            ' different grid query as parameters. With a positive level, the chosen query itself
            ' is bound to the grid.
            If intLevel <= 0 Then
                sqlComm = New SqlClient.SqlCommand
                With sqlComm
                    .Parameters.Clear()
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = strSQL
                    .Parameters.AddWithValue(StringTable.GetString2(124312), DateFormatting.FormatDate(CStr(dStartDate), False, True, True))
                    If intConfigID > 0 Then
                        .Parameters.AddWithValue(StringTable.GetString2(124316), intConfigID)
                    Else
                        .Parameters.AddWithValue(StringTable.GetString2(124320), intRatePlanID)
                        .Parameters.AddWithValue(StringTable.GetString2(124324), intRateTier)
                    End If
                    sqlDR = .ExecuteReader
                End With
                ' When no rate row exists, all six amounts stay at 0 and are still passed on.
                If sqlDR.HasRows Then
                    sqlDR.Read()
                    dblRoomAmount = CDbl(sqlDR(StringTable.GetString2(124328)))
                    dblExtraAdultAmount = CDbl(sqlDR(StringTable.GetString2(124332)))
                    dblExtraChildAmount = CDbl(sqlDR(StringTable.GetString2(124336)))
                    dblExceedAdultsAmount = CDbl(sqlDR(StringTable.GetString2(124340)))
                    dblExceedChildrenAmount = CDbl(sqlDR(StringTable.GetString2(124344)))
                    dblExceedPersonAmount = CDbl(sqlDR(StringTable.GetString2(124348)))
                End If
                sqlDR.Close()

                ' Receives the selected source, the start date and both level dictionaries. Those
                ' dictionaries may be empty when the first query returned nothing.
                SalesHelpers.ApplyRateAdjustments(intSelectedBusinessSourceID, dStartDate, dicLevelAmounts, dicLevelCounts, dblRoomAmount, dblExtraAdultAmount, dblExtraChildAmount, dblExceedAdultsAmount, dblExceedChildrenAmount, dblExceedPersonAmount)

                strSQL = StringTable.GetString2(124352)
                ' Amounts and IDs go into the parameter dictionary as strings produced by CStr.
                dicParams.Add(StringTable.GetString2(124356), CStr(dblRoomAmount))
                dicParams.Add(StringTable.GetString2(124360), CStr(dblExtraAdultAmount))
                dicParams.Add(StringTable.GetString2(124364), CStr(dblExtraChildAmount))
                dicParams.Add(StringTable.GetString2(124368), CStr(dblExceedAdultsAmount))
                dicParams.Add(StringTable.GetString2(124372), CStr(dblExceedChildrenAmount))
                dicParams.Add(StringTable.GetString2(124376), CStr(dblExceedPersonAmount))
                dicParams.Add(StringTable.GetString2(124380), CStr(intRatePlanID))
                dicParams.Add(StringTable.GetString2(124384), DateFormatting.FormatDate(CStr(dStartDate), False, True, True))
            Else
                dicParams.Add(StringTable.GetString2(124388), DateFormatting.FormatDate(CStr(dStartDate), False, True, True))
                If intConfigID > 0 Then
                    dicParams.Add(StringTable.GetString2(124392), CStr(intConfigID))
                Else
                    dicParams.Add(StringTable.GetString2(124396), CStr(intRatePlanID))
                    dicParams.Add(StringTable.GetString2(124400), CStr(intRateTier))
                End If
            End If

            ' Binding the grid with the list generated by the query
            Dim dgGrid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView = dgList
            DatabaseModule.BindGridWithParameters(strSQL, dgGrid, dicParams, False)
            dgList = dgGrid

            ' Columns 0 and 1 are always hidden. Columns 4 to 8 are also hidden when
            ' AppState.ViewIndex is 2 or a configuration ID is set, which leaves the description
            ' (column 2) and the amount (column 3) that the rent amount is read from.
            With dgList
                .Columns(1).Visible = False
                .Columns(0).Visible = False
                If AppState.ViewIndex = 2 Then
                    .Columns(4).Visible = False
                    .Columns(5).Visible = False
                    .Columns(7).Visible = False
                    .Columns(6).Visible = False
                    .Columns(8).Visible = False
                End If
                .Columns(2).HeaderText = Localizer.GetText(251, StringTable.GetString2(124404))
                .Columns(3).HeaderText = Localizer.GetText(252, StringTable.GetString2(124408))
                .Columns(4).HeaderText = Localizer.GetText(253, StringTable.GetString2(124412))
                .Columns(5).HeaderText = Localizer.GetText(254, StringTable.GetString2(124416))
                .Columns(6).HeaderText = Localizer.GetText(255, StringTable.GetString2(124420))
                .Columns(7).HeaderText = Localizer.GetText(256, StringTable.GetString2(124424))
                .Columns(8).HeaderText = Localizer.GetText(257, StringTable.GetString2(124428))
                ' A placeholder found through the string table in column 2's header is replaced
                ' with AppState.ContactEmail.
                .Columns(2).HeaderText = Replace(.Columns(2).HeaderText, StringTable.GetString2(124432), AppState.ContactEmail)

                If intConfigID > 0 Then
                    .Columns(4).Visible = False
                    .Columns(5).Visible = False
                    .Columns(7).Visible = False
                    .Columns(6).Visible = False
                    .Columns(8).Visible = False
                End If
                ' Columns 3 to 8 get a fixed 75-pixel width before column 2 is sized to the
                ' remaining width.
                .Columns(3).Width = 75
                .Columns(4).Width = 75
                .Columns(5).Width = 75
                .Columns(6).Width = 75
                .Columns(7).Width = 75
                .Columns(8).Width = 75
                .Columns(2).Width = SalesHelpers.CalculateGridRemainingWidth(dgList, 2, 5)

                ' Format the number columns
                Dim dgColumn As DataGridViewColumn = .Columns(3)
                With dgColumn
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    ' AppState.AmountFormat serves as the number format string here and wherever
                    ' amounts are formatted in this form.
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                dgColumn = Nothing
                Dim dgColumn2 As DataGridViewColumn = .Columns(4)
                With dgColumn2
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                dgColumn2 = Nothing
                Dim dgColumn3 As DataGridViewColumn = .Columns(5)
                With dgColumn3
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                dgColumn3 = Nothing
                Dim dgColumn4 As DataGridViewColumn = .Columns(6)
                With dgColumn4
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                dgColumn4 = Nothing
                Dim dgColumn5 As DataGridViewColumn = .Columns(7)
                With dgColumn5
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                dgColumn5 = Nothing
                Dim dgColumn6 As DataGridViewColumn = .Columns(8)
                With dgColumn6
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                dgColumn6 = Nothing
            End With

        Catch ex As Exception
            AppState.HandleError(FileName & StringTable.GetString2(124436), ex.Message, "")
        Finally
            ' Closes whichever reader is still open when an exception left the method early.
            ' Calling Close on an already closed SqlDataReader has no effect.
            If sqlDR IsNot Nothing Then
                sqlDR.Close()
            End If
            sqlDR = Nothing
            sqlComm = Nothing
            dicParams = Nothing
        End Try
    End Sub

    ' Loads the contact, description, design and credit details of a business source.
    Private Sub LoadGuestData(ByVal intBusinessSourceID As Integer)
        Dim sqlComm As SqlClient.SqlCommand
        Dim sqlDR As SqlDataReader
        Dim strSQL As String = ""
        sqlComm = Nothing
        sqlDR = Nothing

        Try
            ' One parameterized query keyed by the business source ID. Only its first row fills
            ' the labels.
            strSQL = StringTable.GetString2(124440)

            sqlComm = New SqlClient.SqlCommand
            With sqlComm
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Parameters.Clear()
                .Parameters.AddWithValue(StringTable.GetString2(124444), intBusinessSourceID)
                sqlDR = .ExecuteReader
            End With
            If sqlDR.HasRows Then
                sqlDR.Read()
                ' Each label is a localized prefix followed by values from the row. The credit
                ' line formats its amount with AppState.AmountFormat.
                hgSummary.ValuesPrimary.Heading = Localizer.GetText(258, StringTable.GetString2(124448)) & sqlDR(StringTable.GetString2(124452))
                lblContact.Text = Localizer.GetText(259, StringTable.GetString2(124456)) & sqlDR(StringTable.GetString2(124460)) & StringTable.GetString2(124464) & sqlDR(StringTable.GetString2(124468))
                lblDesc.Text = Localizer.GetText(260, StringTable.GetString2(124472)) & sqlDR(StringTable.GetString2(124476))
                lblDesign.Text = Localizer.GetText(261, StringTable.GetString2(124480)) & sqlDR(StringTable.GetString2(124484))
                lblcreditInfo.Text = Localizer.GetText(262, StringTable.GetString2(124488)) & Localizer.GetText(263, StringTable.GetString2(124492)) & Format(sqlDR(StringTable.GetString2(124496)), AppState.AmountFormat) & StringTable.GetString2(124500) & Localizer.GetText(264, StringTable.GetString2(124504)) & sqlDR(StringTable.GetString2(124508))
                ' Read from the same row, so it is left unchanged when the business source has no
                ' detail row.
                boolCommissionLocked = CBool(sqlDR(StringTable.GetString2(124512)))
            End If
        Catch sqlex As SqlException
            AppState.HandleError(FileName & StringTable.GetString2(124516), sqlex.Message, "")
        Catch ex As Exception
            AppState.HandleError(FileName & StringTable.GetString2(124520), ex.Message, "")
        Finally
            If Not IsNothing(sqlDR) Then
                If Not sqlDR.IsClosed Then
                    sqlDR.Close()
                End If
                sqlDR = Nothing
            End If
            If Not IsNothing(sqlComm) Then
                sqlComm.Parameters.Clear()
                sqlComm = Nothing
            End If
        End Try
    End Sub

    ' Loads the last commission terms used for the selected business source.
    Private Sub LoadBusinessSourceCache(Optional ByVal boolKeepCommissionState As Boolean = False)
        ' With boolKeepCommissionState True, the commission button's checked state is left as the
        ' user set it. btnCommissionApply_Click relies on this so the user's click is not undone.
        ' A row click passes False, so the stored flag drives the button.
        Dim sqlComm As SqlClient.SqlCommand
        Dim sqlDRBusinessSource As SqlDataReader
        Dim strSQL As String = ""
        sqlComm = Nothing
        sqlDRBusinessSource = Nothing

        Try
            sqlComm = New SqlClient.SqlCommand
            With sqlComm
                strSQL = StringTable.GetString2(124524) & CStr(intSelectedBusinessSourceID) & StringTable.GetString2(124528)
                .CommandText = strSQL
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                sqlDRBusinessSource = .ExecuteReader
            End With
            If sqlDRBusinessSource.HasRows Then
                ' Every returned row overwrites the same controls, so the values of the last row
                ' are the ones shown.
                While sqlDRBusinessSource.Read()
                    boolIsChangeBusinessSource = False
                    If Not boolKeepCommissionState Then
                        If sqlDRBusinessSource(StringTable.GetString2(124532)) = True Then
                            btnCommissionApply.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked
                        Else
                            btnCommissionApply.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked
                        End If
                    End If
                    ' A stored True selects index 1, meaning percentages; otherwise index 0, a
                    ' fixed amount. Changing the index raises
                    ' cboCommissionOn_SelectedIndexChanged, which is not guarded by the flag.
                    cboCommissionOn.SelectedIndex = CInt(IIf(sqlDRBusinessSource(StringTable.GetString2(124536)) = True, 1, 0))
                    boolIsChangeBusinessSource = True
                    txtCommissionAmt.Text = Format(sqlDRBusinessSource(StringTable.GetString2(124540)), AppState.AmountFormat)
                    txtPercentageOnRent.Text = Format(sqlDRBusinessSource(StringTable.GetString2(124544)), AppState.AmountFormat)
                    txtPercentageOnOtherCharge.Text = Format(sqlDRBusinessSource(StringTable.GetString2(124548)), AppState.AmountFormat)
                    dtpDueDate.Value = DateAdd(DateInterval.Day, CInt(sqlDRBusinessSource(StringTable.GetString2(124552))), dStartDate.Date)
                    intCommissionDueDays = CInt(sqlDRBusinessSource(StringTable.GetString2(124556)))
                    txtPercentageOccupancyTax.Text = Format(sqlDRBusinessSource(StringTable.GetString2(124560)), AppState.AmountFormat)
                    ' While the flag is True, filling each percentage box raises the shared
                    ' TextChanged handler, which recalculates and overwrites txtCommissionAmt.
                    txtPercentageSalesTax.Text = Format(sqlDRBusinessSource(StringTable.GetString2(124564)), AppState.AmountFormat)
                    ' In fixed-amount mode the stored amount is shown again after the percentage
                    ' boxes have been filled.
                    If cboCommissionOn.SelectedIndex = 0 Then
                        txtCommissionAmt.Text = Format(sqlDRBusinessSource(StringTable.GetString2(124540)), AppState.AmountFormat)
                    End If
                End While
            End If
        Catch ex As Exception
            AppState.HandleError(FileName & StringTable.GetString2(124568), ex.Message, "")
        Finally
            If Not IsNothing(sqlDRBusinessSource) Then
                If Not sqlDRBusinessSource.IsClosed Then
                    sqlDRBusinessSource.Close()
                End If
                sqlDRBusinessSource = Nothing
            End If
            If Not IsNothing(sqlComm) Then
                sqlComm.Parameters.Clear()
                sqlComm = Nothing
            End If
        End Try
    End Sub

    ' Initializes the controls of the form.
    Private Sub LoadControls()
        Try
            ' Setting Due Date Picker formatting
            With dtpDueDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .MinDate = dStartDate
                .Value = dStartDate
            End With

            ' Loading the business source information
            LoadBusinessSourceGrid()
            If boolApplyRate Then
                btnApplyBusinessSourceRate.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked
            Else
                btnApplyBusinessSourceRate.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked
            End If
            btnIsPrepaidRent.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked
            If boolIsApplyCommission Then
                btnCommissionApply.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked
            Else
                btnCommissionApply.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked
            End If
            ' Item order fixes what the index means: 0 is the currency symbol (fixed amount) and 1
            ' is the percentage item. shtCommissionOn and EnableCommissionControls depend on this
            ' order.
            With cboCommissionOn
                .Items.Clear()
                .Items.Add(AppState.CurrencySymbol)
                .Items.Add(StringTable.GetString2(124572))
            End With

            If dgBusinessSource.Rows.Count > 0 Then

                ' Loading the current settings for the business source
                If intSelectedBusinessSourceID > 0 Then
                    cboCommissionOn.SelectedIndex = shtCommissionOn
                    txtCommissionAmt.Text = Format(dblCommissionAmount, AppState.AmountFormat)
                    txtPercentageOnRent.Text = Format(dblPercentageOnRent, AppState.AmountFormat)
                    txtPercentageOnOtherCharge.Text = Format(dblPercentageOnOtherCharges, AppState.AmountFormat)
                    txtPercentageOccupancyTax.Text = Format(dblPercentageOnOccupancy, AppState.AmountFormat)
                    txtPercentageSalesTax.Text = Format(dblPercentageOnSalesTax, AppState.AmountFormat)

                    ' Loading due date information
                    If strDueDate = "" Then
                        dtpDueDate.Value = dStartDate
                    ElseIf Val(DateFormatting.FormatDate(CStr(dStartDate), False, True, True)) > Val(strDueDate) Then
                        dtpDueDate.Value = dStartDate
                    Else
                        dtpDueDate.Value = CDate(DateFormatting.FormatDate(strDueDate, True, True, True))
                    End If

                    If boolIsApplyCommission Then
                        btnCommissionApply.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked
                    Else
                        btnCommissionApply.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked
                    End If
                    ' In this action mode, an edit mode of 0 disables the commission group and an
                    ' other mode of 0 disables the business source group, so only the allowed part
                    ' can be changed.
                    If strActionMode = StringTable.GetString2(124576) Then
                        If intEditMode = 0 Then
                            hgCommission.Enabled = False
                        End If

                        If intOtherMode = 0 Then
                            hgBusinessSource.Enabled = False
                        End If
                    End If

                    If _originalTaxExempt Then
                        btnIsTaxExempt.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked
                    Else
                        btnIsTaxExempt.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked
                    End If

                    If boolIsPrepaidRent Then
                        btnIsPrepaidRent.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked
                    Else
                        btnIsPrepaidRent.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked
                    End If

                ElseIf dgBusinessSource.SelectedRows.Count > 0 Then
                    dgBusinessSource.SelectedRows(0).Selected = False
                    hgBusinessSource.TabIndex = 2
                End If

                ' Fetching contact, description, design and terms info
                If intSelectedBusinessSourceID > 0 Then
                    LoadGuestData(intSelectedBusinessSourceID)
                    LoadRateItemList()
                End If

            End If

            ' The handlers are attached after every text box is filled, so the initial values
            ' never trigger CalculateCommissionAmount. Even afterwards, the handler waits for
            ' boolIsChangeBusinessSource to become True.
            AddHandler txtPercentageOnRent.TextChanged, AddressOf txtTextbox_TextChanged
            AddHandler txtPercentageOccupancyTax.TextChanged, AddressOf txtTextbox_TextChanged
            AddHandler txtPercentageOnOtherCharge.TextChanged, AddressOf txtTextbox_TextChanged
            AddHandler txtPercentageSalesTax.TextChanged, AddressOf txtTextbox_TextChanged

        Catch ex As Exception
            AppState.HandleError(FileName & StringTable.GetString2(124580), ex.Message, "")
        End Try

    End Sub

    ' Sets the caption of the prepaid rent button.
    Private Sub SetPrepaidRentText()
        Try
            ' Replaces a placeholder in the button caption with AppState.MessageTokenOne. Load
            ' calls this before LoadControls.
            btnIsPrepaidRent.Text = Replace(btnIsPrepaidRent.Text, StringTable.GetString2(124584), AppState.MessageTokenOne)
        Catch ex As Exception
            AppState.HandleError(FileName & StringTable.GetString2(124588), ex.Message, "")
        End Try
    End Sub
#End Region

    ' Selects the current business source on first activation and brings the form to front.
    Private Sub OnActivatedForm(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Only the first activation selects the row whose column-0 ID matches the preset business
        ' source. Setting the flag True then enables the change handlers, so later activations
        ' skip the loop.
        If Not boolIsChangeBusinessSource Then
            For iRow As Integer = 0 To (dgBusinessSource.RowCount - 1)
                If dgBusinessSource.Rows(iRow).Cells(0).Value = intSelectedBusinessSourceID Then
                    dgBusinessSource.Rows(iRow).Selected = True
                    Exit For
                End If
            Next
            boolIsChangeBusinessSource = True
        End If
        Me.BringToFront()
    End Sub

    Private Sub OnLoadForm(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Copies the icon of the tape chart form.
            Me.Icon = My.Forms.TapeChartForm.Icon
            AllowFormChrome = AppState.allowFormChrome
            ' Keeps the change handlers inactive while LoadControls sets the controls.
            ' EnableCommissionControls runs last because it reads the checked states that
            ' LoadControls set.
            boolIsChangeBusinessSource = False

            SetPrepaidRentText()
            LoadControls()
            EnableCommissionControls()
        Catch ex As Exception
            AppState.HandleError(FileName & StringTable.GetString2(124592), ex.Message, "")
        End Try
    End Sub

    ' Applies the selected business source and commission settings and closes the form.
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim eReply As MsgBoxResult
        Dim strSQL As String
        Try
            ' Without a chosen business source, a message is shown and the form stays open, with
            ' bOK still False.
            If intSelectedBusinessSourceID <= 0 Then
                zaldetiaMsgBox.Show(StringTable.GetString2(124596), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            If btnApplyBusinessSourceRate.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked Then
                boolApplyRate = True
            Else
                boolApplyRate = False
            End If
            If btnIsTaxExempt.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked Then
                _isTaxExempt = True
            Else
                _isTaxExempt = False
            End If

            ' Asks for confirmation before keeping the rate; answering No clears the choice.
            If boolApplyRate Then
                eReply = CType(zaldetiaMsgBox.Show(Localizer.GetText(265, StringTable.GetString2(124600)), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question), Microsoft.VisualBasic.MsgBoxResult)
                If eReply = MsgBoxResult.Yes Then
                    boolApplyRate = True
                Else
                    boolApplyRate = False
                End If
            End If
            strSQL = ""
            If _isTaxExempt And _isTaxExempt <> _originalTaxExempt Then
                eReply = CType(zaldetiaMsgBox.Show(StringTable.GetString2(124604), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question), Microsoft.VisualBasic.MsgBoxResult)
                If eReply <> MsgBoxResult.Yes Then
                    _isTaxExempt = False
                End If
                If _isTaxExempt Then
                    strSQL = StringTable.GetString2(124608) & Replace(strUserName, "'", "''") & StringTable.GetString2(124612)
                    DatabaseModule.ExecuteCommand(strSQL)
                End If
            End If

            ' Covers a change from exempt to not exempt, which runs the opposite command. When the
            ' choice is unchanged, neither command runs.
            If Not _isTaxExempt And _isTaxExempt <> _originalTaxExempt Then
                strSQL = StringTable.GetString2(124616) & Replace(strUserName, "'", "''") & StringTable.GetString2(124620)
                DatabaseModule.ExecuteCommand(strSQL)
            End If

            If boolApplyRate And dgList.RowCount > 0 Then
                ' Rent is taken from column 3 of the selected rate row when the rate is applied
                ' and the list has rows.
                dblRentAmount = Val(dgList(3, dgList.SelectedRows(0).Index).Value)
            End If

            ' Only a checked or unchecked state changes the flag; any other button state keeps its
            ' earlier value.
            If btnIsPrepaidRent.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked Then
                boolIsPrepaidRent = True
            ElseIf btnIsPrepaidRent.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked Then
                boolIsPrepaidRent = False
            End If
            boolIsPrepaidRentSnapshot = boolIsPrepaidRent
            boolIsPrepaidRentBackup = boolIsPrepaidRent

            If btnCommissionApply.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked Then
                boolIsApplyCommission = True
                shtCommissionOn = CShort(cboCommissionOn.SelectedIndex)
            ElseIf btnCommissionApply.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked Then
                boolIsApplyCommission = False
                shtCommissionOn = 0
            End If

            ' With commission off, every amount and percentage is zeroed and the due date is
            ' cleared, so the caller sees no stale terms.
            If Not boolIsApplyCommission Then
                dblPercentageOnRent = 0.0
                dblPercentageOnOccupancy = 0.0
                dblPercentageOnOtherCharges = 0.0
                dblPercentageOnSalesTax = 0.0
                dblCommissionAmount = 0.0
                strDueDate = ""
                intCommissionDueDays = 0
            Else
                ' In fixed mode only the amount is kept. In percentage mode the four percentages
                ' are read and dblCommissionAmount keeps its previous value.
                If shtCommissionOn = 0 Then
                    dblPercentageOnRent = 0.0
                    dblPercentageOnOccupancy = 0.0
                    dblPercentageOnOtherCharges = 0.0
                    dblPercentageOnSalesTax = 0.0
                    dblCommissionAmount = Val(txtCommissionAmt.Text)
                Else
                    dblPercentageOnRent = Val(txtPercentageOnRent.Text)
                    dblPercentageOnOccupancy = Val(txtPercentageOccupancyTax.Text)
                    dblPercentageOnOtherCharges = Val(txtPercentageOnOtherCharge.Text)
                    dblPercentageOnSalesTax = Val(txtPercentageSalesTax.Text)
                End If
                strDueDate = DateFormatting.FormatDate(CStr(dtpDueDate.Value.Date), False, True, True)
                ' Example: a start on the 1st and a due date on the 15th give 14 days.
                intCommissionDueDays = CInt(DateDiff(DateInterval.Day, dStartDate, dtpDueDate.Value.Date))
            End If
            ' In this action mode the values are also pushed into the default CommissionForm
            ' instance. Through its Set methods, that instance's original values are updated as
            ' well.
            If strActionMode = StringTable.GetString2(124624) And intSelectedBusinessSourceID > 0 Then
                My.Forms.CommissionForm.SetBusinessSourceId(intSelectedBusinessSourceID)
                My.Forms.CommissionForm.SetOwnerId(intOwnerID)
                My.Forms.CommissionForm.SetApplyRate(boolApplyRate)
                My.Forms.CommissionForm.SetIsTaxExempt(_isTaxExempt)
            End If
            ' The invoice rewrite is offered only in this action mode, for an existing invoice and
            ' when edit mode is 1. Answering Yes runs EditOpenCommissions before the form closes.
            If strActionMode = StringTable.GetString2(124628) And intInvoiceID > 0 And intEditMode = 1 Then
                eReply = CType(zaldetiaMsgBox.Show(Localizer.GetText(266, StringTable.GetString2(124632)), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question), Microsoft.VisualBasic.MsgBoxResult)
                If eReply = MsgBoxResult.Cancel Then
                    Exit Sub
                ElseIf eReply = MsgBoxResult.Yes Then
                    EditOpenCommissions()
                End If
            End If
            ' Setting bOK before Close means OpenForEdit returns True. An exception anywhere above
            ' skips this line and leaves the form open.
            bOK = True
            Me.Close()

        Catch ex As Exception
            AppState.HandleError(FileName & StringTable.GetString2(124636), ex.Message, "")
        End Try
    End Sub

    ' Recalculates and saves the commissions of the invoice.
    Private Sub EditOpenCommissions()
        ' Three passes read three row sets of the invoice and write a recalculated commission for
        ' every row. A stored procedure then saves the invoice-level terms and reports a status
        ' through an output parameter.
        Dim sqlcomm As SqlCommand
        Dim dblCommPriceAmount As Double
        Dim dicPriceParams As Dictionary(Of String, String)
        Dim sqlDR As SqlDataReader = Nothing
        Dim strSQL As String = ""
        dblCommPriceAmount = 0.0
        sqlcomm = New SqlCommand
        Try
            dicPriceParams = New Dictionary(Of String, String)
            ' The invoice ID is concatenated into each of the three select texts.
            strSQL = StringTable.GetString2(124640) & CStr(intInvoiceID) & StringTable.GetString2(124644)
            With sqlcomm
                .CommandText = strSQL
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                sqlDR = .ExecuteReader()
            End With
            If sqlDR.HasRows Then
                While sqlDR.Read()
                    ' In percentage mode, each positive percentage adds column × percent / 100.
                    ' Example: rent 200 at 10% plus occupancy 20 at 5% gives 20 + 1 = 21. In any
                    ' other mode, every row receives the fixed amount.
                    If shtCommissionOn = 1 Then
                        If dblPercentageOnRent > 0.0 Then
                            dblCommPriceAmount = dblCommPriceAmount + sqlDR(StringTable.GetString2(124648)) * dblPercentageOnRent / 100
                        End If
                        If dblPercentageOnOccupancy > 0.0 Then
                            dblCommPriceAmount = dblCommPriceAmount + sqlDR(StringTable.GetString2(124652)) * dblPercentageOnOccupancy / 100
                        End If
                        If dblPercentageOnOtherCharges > 0.0 Then
                            dblCommPriceAmount = dblCommPriceAmount + sqlDR(StringTable.GetString2(124656)) * dblPercentageOnOtherCharges / 100
                        End If
                        If dblPercentageOnSalesTax > 0.0 Then
                            dblCommPriceAmount = dblCommPriceAmount + sqlDR(StringTable.GetString2(124660)) * dblPercentageOnSalesTax / 100
                        End If
                    Else
                        dblCommPriceAmount = dblCommissionAmount
                    End If

                    ' Each row is updated through a parameterized command carrying the amount, the
                    ' user name and that row's key.
                    strSQL = StringTable.GetString2(124664)
                    dicPriceParams.Clear()
                    dicPriceParams.Add(StringTable.GetString2(124668), CStr(dblCommPriceAmount))
                    dicPriceParams.Add(StringTable.GetString2(124672), strUserName)
                    dicPriceParams.Add(StringTable.GetString2(124676), CStr(sqlDR(StringTable.GetString2(124680))))
                    DatabaseModule.ExecuteNonQueryWithParameters(strSQL, dicPriceParams)
                    ' Reset after each row, so one row's commission is never added into the next.
                    dblCommPriceAmount = 0.0
                End While
            End If
            sqlDR.Close()

            dblCommPriceAmount = 0.0
            ' Second pass, the same per-row calculation against a second row set with its own
            ' columns and update command.
            strSQL = StringTable.GetString2(124684) & CStr(intInvoiceID) & StringTable.GetString2(124688)
            With sqlcomm
                .CommandText = strSQL
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                sqlDR = .ExecuteReader()
            End With
            If sqlDR.HasRows Then
                While sqlDR.Read()
                    If shtCommissionOn = 1 Then
                        If dblPercentageOnRent > 0.0 Then
                            dblCommPriceAmount = dblCommPriceAmount + sqlDR(StringTable.GetString2(124692)) * dblPercentageOnRent / 100
                        End If
                        If dblPercentageOnOccupancy > 0.0 Then
                            dblCommPriceAmount = dblCommPriceAmount + sqlDR(StringTable.GetString2(124696)) * dblPercentageOnOccupancy / 100
                        End If
                        If dblPercentageOnOtherCharges > 0.0 Then
                            dblCommPriceAmount = dblCommPriceAmount + sqlDR(StringTable.GetString2(124700)) * dblPercentageOnOtherCharges / 100
                        End If
                        If dblPercentageOnSalesTax > 0.0 Then
                            dblCommPriceAmount = dblCommPriceAmount + sqlDR(StringTable.GetString2(124704)) * dblPercentageOnSalesTax / 100
                        End If
                    Else
                        dblCommPriceAmount = dblCommissionAmount
                    End If

                    strSQL = StringTable.GetString2(124708)
                    dicPriceParams.Clear()
                    dicPriceParams.Add(StringTable.GetString2(124712), CStr(dblCommPriceAmount))
                    dicPriceParams.Add(StringTable.GetString2(124716), strUserName)
                    dicPriceParams.Add(StringTable.GetString2(124720), CStr(sqlDR(StringTable.GetString2(124724))))
                    DatabaseModule.ExecuteNonQueryWithParameters(strSQL, dicPriceParams)
                    dblCommPriceAmount = 0.0
                End While
            End If
            sqlDR.Close()

            dblCommPriceAmount = 0.0
            ' Third pass, the same calculation and update for a third row set.
            strSQL = StringTable.GetString2(124728) & CStr(intInvoiceID) & StringTable.GetString2(124732)
            With sqlcomm
                .CommandText = strSQL
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                sqlDR = .ExecuteReader()
            End With
            If sqlDR.HasRows Then
                While sqlDR.Read()
                    If shtCommissionOn = 1 Then
                        If dblPercentageOnRent > 0.0 Then
                            dblCommPriceAmount = dblCommPriceAmount + sqlDR(StringTable.GetString2(124736)) * dblPercentageOnRent / 100
                        End If
                        If dblPercentageOnOccupancy > 0.0 Then
                            dblCommPriceAmount = dblCommPriceAmount + sqlDR(StringTable.GetString2(124740)) * dblPercentageOnOccupancy / 100
                        End If
                        If dblPercentageOnOtherCharges > 0.0 Then
                            dblCommPriceAmount = dblCommPriceAmount + sqlDR(StringTable.GetString2(124744)) * dblPercentageOnOtherCharges / 100
                        End If
                        If dblPercentageOnSalesTax > 0.0 Then
                            dblCommPriceAmount = dblCommPriceAmount + sqlDR(StringTable.GetString2(124748)) * dblPercentageOnSalesTax / 100
                        End If
                    Else
                        dblCommPriceAmount = dblCommissionAmount
                    End If

                    strSQL = StringTable.GetString2(124752)
                    dicPriceParams.Clear()
                    dicPriceParams.Add(StringTable.GetString2(124756), CStr(dblCommPriceAmount))
                    dicPriceParams.Add(StringTable.GetString2(124760), strUserName)
                    dicPriceParams.Add(StringTable.GetString2(124764), CStr(sqlDR(StringTable.GetString2(124768))))
                    DatabaseModule.ExecuteNonQueryWithParameters(strSQL, dicPriceParams)
                    dblCommPriceAmount = 0.0
                End While
            End If
            sqlDR.Close()

            ' The same command object is reused with CommandType.StoredProcedure and its
            ' parameters cleared, so nothing from the earlier passes carries over.
            With sqlcomm
                .CommandText = StringTable.GetString2(124772)
                .Connection = AppState.DbConnection
                .CommandType = CommandType.StoredProcedure
                .Parameters.Clear()
                With .Parameters
                    .AddWithValue(StringTable.GetString2(124776), AppSettings.ShowParameters)
                    .AddWithValue(StringTable.GetString2(124780), intInvoiceID)
                    ' Commission on is passed as 1 or 0, and the mode as shtCommissionOn, followed
                    ' by the four percentages.
                    .AddWithValue(StringTable.GetString2(124784), IIf(boolIsApplyCommission, 1, 0))
                    .AddWithValue(StringTable.GetString2(124788), shtCommissionOn)
                    .AddWithValue(StringTable.GetString2(124792), dblPercentageOnRent)
                    .AddWithValue(StringTable.GetString2(124796), dblPercentageOnOccupancy)
                    .AddWithValue(StringTable.GetString2(124800), dblPercentageOnOtherCharges)
                    .AddWithValue(StringTable.GetString2(124804), dblPercentageOnSalesTax)

                    ' When AppSettings.ShowParameters is True, the due date gets the current time
                    ' of day, is shifted by AppState.ApplyTimeOffset and is sent with a time part.
                    ' Otherwise only the date is sent. In both cases DBNull is sent when
                    ' commission is off.
                    If AppSettings.ShowParameters Then
                        Dim dtmDate As Date = CDate(Format(dtpDueDate.Value, AppState.dateFormat) & StringTable.GetString2(124808) & Format(Now, AppState.ShortTimePattern))
                        dtmDate = AppState.ApplyTimeOffset(dtmDate)
                        .AddWithValue(StringTable.GetString2(124812), IIf(boolIsApplyCommission, DateFormatting.FormatDate(CStr(dtmDate), False, True, True) & StringTable.GetString2(124816) & Format(dtmDate, AppState.TimeDisplayFormat), DBNull.Value))
                    Else
                        .AddWithValue(StringTable.GetString2(124820), IIf(boolIsApplyCommission, DateFormatting.FormatDate(CStr(dtpDueDate.Value), False, True, True), DBNull.Value))
                    End If

                    .AddWithValue(StringTable.GetString2(124824), IIf(boolIsApplyCommission, intCommissionDueDays, 0))
                    .AddWithValue(StringTable.GetString2(124828), intOwnerID)
                    .AddWithValue(StringTable.GetString2(124832), intSelectedBusinessSourceID)
                    .AddWithValue(StringTable.GetString2(124836), strUserName)
                    ' Output parameter. After ExecuteNonQuery its value is read back, and any
                    ' value other than 0 is reported through HandleError with the value appended.
                    .AddWithValue(StringTable.GetString2(124840), 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                Dim intReturnValue As Integer = CInt(.Parameters(StringTable.GetString2(124844)).Value)
                If intReturnValue <> 0 Then
                    AppState.HandleError(FileName & StringTable.GetString2(124848), StringTable.GetString2(124852) & CStr(intReturnValue), "")
                End If
            End With

        Catch ex As Exception
            AppState.HandleError(FileName & StringTable.GetString2(124856), ex.Message, "")
        Finally
            If Not IsNothing(sqlDR) Then
                If Not sqlDR.IsClosed Then
                    sqlDR.Close()
                End If
                sqlDR = Nothing
            End If
            ' sqlcomm is created before the Try, so it is never Nothing here.
            sqlcomm.Parameters.Clear()
            sqlcomm = Nothing
            dicPriceParams = Nothing
        End Try
    End Sub

    ' Stores the amount of the selected rate row.
    Private Sub dgList_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellClick
        If dgList.Rows.Count = 0 Then
            Exit Sub
        End If
        Try
            ' Uses the first selected row rather than the clicked cell. When nothing is selected,
            ' the index access throws and the error goes to HandleError.
            ' dgBusinessSource_CellClick also calls this to refresh the rent after reloading the
            ' list.
            Dim iRow As Integer = dgList.SelectedRows(0).Index
            dblRentAmount = Val(dgList(3, iRow).Value)
        Catch ex As Exception
            AppState.HandleError(FileName & StringTable.GetString2(124860), ex.Message, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        bOK = False
        ' Bail-out when the caller preset no business source but the user chose one: the user is
        ' asked, and answering Yes runs the full OK path, which can set bOK True and close.
        ' Because AndAlso short-circuits, the question appears only when both ID conditions hold.
        If intOriginalBusinessSourceID <= 0 And intSelectedBusinessSourceID > 0 AndAlso zaldetiaMsgBox.Show(Localizer.GetText(427, StringTable.GetString2(124864)), AppState.AppTitle, _
              MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
            btnOK_Click(sender, e)
        End If
    End Sub

    ' Draws the text of the business source cells.
    Private Sub grid_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles grid.CellPainting
        ' Header cells (row or column index -1) are skipped. Each data cell gets string-table text
        ' drawn 15 pixels below its top, using the selection or normal fore color.
        If e.ColumnIndex >= 0 And e.RowIndex >= 0 Then
            Dim NewFont As New Font(grid.Font.FontFamily, grid.Font.Size, FontStyle.Regular)
            Dim blnIsSelected As Boolean = (e.State And DataGridViewElementStates.Selected) = DataGridViewElementStates.Selected
            Dim colorForeground As Color = CType(IIf(blnIsSelected, e.CellStyle.SelectionForeColor, e.CellStyle.ForeColor), Color)
            Dim colorBackground As Color = CType(IIf(blnIsSelected, e.CellStyle.SelectionBackColor, e.CellStyle.BackColor), Color)

            Dim iTopOffset As Integer = 15
            Dim iLeftPos As Integer = e.CellBounds.Left + e.CellStyle.Padding.Left
            Dim iTopPos As Integer = e.CellBounds.Top + e.CellStyle.Padding.Top + iTopOffset
            Dim iCellWidth As Integer = e.CellBounds.Width - (e.CellStyle.Padding.Left + e.CellStyle.Padding.Right)
            ' The rectangle is as tall as the form, but PreserveGraphicsClipping keeps the drawing
            ' inside the cell's clip. EndEllipsis shortens text that is too wide.
            TextRenderer.DrawText(e.Graphics, StringTable.GetString2(124868), _
                                  NewFont, _
                                  New Rectangle(iLeftPos, iTopPos, iCellWidth, Me.Height), _
                                  colorForeground, _
                                  TextFormatFlags.EndEllipsis Or TextFormatFlags.PreserveGraphicsClipping)
            ' A new font is created for each cell painted and disposed here.
            NewFont.Dispose()
        End If
    End Sub

    ' Paints the row background of the business source grid.
    Private Sub grid_RowPrePaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPrePaintEventArgs) Handles grid.RowPrePaint
        If e.RowIndex >= 0 Then
            Dim myBrush As Brush
            Dim colorStartRow As Color = e.InheritedRowStyle.BackColor
            Dim colorEndRow As Color = Color.FromArgb(247, 247, 247)

            ' Two bands: the top 15 pixels get the row's own back color, and the area from 16
            ' pixels down gets a fixed light gray.
            Dim rectDate As New Rectangle(e.RowBounds.X, e.RowBounds.Y, e.RowBounds.Width, 15)
            Dim rectRoom As New Rectangle(e.RowBounds.X, e.RowBounds.Y + 16, e.RowBounds.Width, e.RowBounds.Height)
            myBrush = New SolidBrush(colorStartRow)

            e.Graphics.FillRectangle(myBrush, rectDate)
            myBrush.Dispose()

            myBrush = New SolidBrush(colorEndRow)

            e.Graphics.FillRectangle(myBrush, rectRoom)
            myBrush.Dispose()

            ' When the row color equals that gray, the bands would be indistinguishable, so a
            ' darker line is drawn at 15 pixels to separate them.
            If colorStartRow = colorEndRow Then
                Dim myMidLine As New Pen(Color.FromArgb(220, 220, 220))
                e.Graphics.DrawLine(myMidLine, _
                    e.RowBounds.X, e.RowBounds.Y + 15, e.RowBounds.Width, e.RowBounds.Y + 15)
                myMidLine.Dispose()
            End If

            ' Background and selection background are left out of the painted parts, so the grid
            ' does not paint over the bands drawn above.
            e.PaintParts = DataGridViewPaintParts.Border Or DataGridViewPaintParts.ContentBackground _
                Or DataGridViewPaintParts.ContentForeground Or DataGridViewPaintParts.Focus
        End If
    End Sub

    ' Loads the details of the clicked business source.
    Private Sub dgBusinessSource_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgBusinessSource.CellClick
        Try
            If dgBusinessSource.Rows.Count = 0 Then
                Exit Sub
            End If

            ' The order matters. The details load first. The cache sets the commission fields and
            ' button. The flags may then reset that button for the original source. The rate list
            ' is rebuilt before the rent is read from it, and enablement runs last against the
            ' final checked states.
            Dim iRow As Integer = dgBusinessSource.SelectedRows(0).Index
            intSelectedBusinessSourceID = CInt(dgBusinessSource(0, iRow).Value)
            LoadGuestData(intSelectedBusinessSourceID)
            LoadBusinessSourceCache(False)
            LoadBusinessSourceFlags()
            LoadRateItemList()
            dgList_CellClick(sender, e)
            EnableCommissionControls()
        Catch ex As Exception
            AppState.HandleError(FileName & StringTable.GetString2(124872), ex.Message, "")
        End Try
    End Sub

    Private Sub cboCommissionOn_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCommissionOn.SelectedIndexChanged
        Try
            ' Not guarded by boolIsChangeBusinessSource, so it also runs when LoadControls or
            ' LoadBusinessSourceCache sets the index.
            EnableCommissionControls()
        Catch ex As Exception
            AppState.HandleError(FileName & StringTable.GetString2(124876), ex.Message, "")
        End Try
    End Sub

    ' Recalculates the commission due days.
    Private Sub dtpDueDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpDueDate.ValueChanged
        Try
            If Not boolIsChangeBusinessSource Then
                Exit Sub
            End If
            ' Counts from AppState.LastBusinessDate; for example, a last business date of the 10th
            ' and a due date of the 25th give 15. Changes made during loading are ignored.
            intCommissionDueDays = CInt(DateDiff(DateInterval.Day, AppState.LastBusinessDate, dtpDueDate.Value.Date))
        Catch ex As Exception
            AppState.HandleError(FileName & StringTable.GetString2(124880), ex.Message, "")
        End Try
    End Sub

    Private Sub txtCommissionAmt_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCommissionAmt.Leave
        ' An empty box, or one whose text Val reads as 0 (which includes non-numeric text), is
        ' reset to a default from the string table. The other percentage boxes follow the same
        ' rule.
        If txtCommissionAmt.Text = "" Or Val(txtCommissionAmt.Text) = 0 Then
            txtCommissionAmt.Text = StringTable.GetString2(124884)
        End If
    End Sub

    Private Sub txtCommissionAmt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCommissionAmt.KeyPress
        Try
            ' The helper's result becomes e.Handled, and a True value keeps the typed character
            ' out of the box. The other numeric boxes use the same call.
            e.Handled = SalesHelpers.IsNumericKeyAllowed(e.KeyChar, txtCommissionAmt, True, True)
        Catch ex As Exception
            AppState.HandleError(FileName & StringTable.GetString2(124888), ex.Message, "")
        End Try
    End Sub

    Private Sub txtPercentageOnRent_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPercentageOnRent.KeyPress
        Try
            e.Handled = SalesHelpers.IsNumericKeyAllowed(e.KeyChar, txtPercentageOnRent, True, True)
        Catch ex As Exception
            AppState.HandleError(FileName & StringTable.GetString2(124892), ex.Message, "")
        End Try
    End Sub

    Private Sub txtPercentageOnRent_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPercentageOnRent.Leave
        If txtPercentageOnRent.Text = "" Or Val(txtPercentageOnRent.Text) = 0 Then
            txtPercentageOnRent.Text = StringTable.GetString2(124896)
        End If
    End Sub

    Private Sub txtPercentageOnOtherCharge_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPercentageOnOtherCharge.KeyPress
        Try
            e.Handled = SalesHelpers.IsNumericKeyAllowed(e.KeyChar, txtPercentageOnOtherCharge, True, True)
        Catch ex As Exception
            AppState.HandleError(FileName & StringTable.GetString2(124900), ex.Message, "")
        End Try
    End Sub

    Private Sub txtPercentageOnOtherCharge_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPercentageOnOtherCharge.Leave
        If txtPercentageOnOtherCharge.Text = "" Or Val(txtPercentageOnOtherCharge.Text) = 0 Then
            txtPercentageOnOtherCharge.Text = StringTable.GetString2(124904)
        End If
    End Sub

    ' Enables the commission controls according to the commission settings.
    Private Sub EnableCommissionControls()
        ' There are three states. Commission off disables every field. When
        ' AppState.ManageCommissionRight is 1, Commission On decides between the fixed amount box
        ' and the four percentage boxes. Any other value disables the commission button itself.
        If btnCommissionApply.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked Then
            txtPercentageOnRent.Enabled = False
            txtPercentageOnOtherCharge.Enabled = False
            txtCommissionAmt.Enabled = False
            cboCommissionOn.Enabled = False
            dtpDueDate.Enabled = False
            txtPercentageOccupancyTax.Enabled = False
            txtPercentageSalesTax.Enabled = False
        ElseIf AppState.ManageCommissionRight = 1 Then
            cboCommissionOn.Enabled = True
            dtpDueDate.Enabled = True
            If cboCommissionOn.SelectedIndex = 0 Then
                txtPercentageOnRent.Enabled = False
                txtPercentageOnOtherCharge.Enabled = False
                txtCommissionAmt.Enabled = True
                txtPercentageOccupancyTax.Enabled = False
                txtPercentageSalesTax.Enabled = False
            Else
                txtPercentageOnRent.Enabled = True
                txtPercentageOnOtherCharge.Enabled = True
                txtCommissionAmt.Enabled = False
                txtPercentageOccupancyTax.Enabled = True
                txtPercentageSalesTax.Enabled = True
            End If
        Else
            btnCommissionApply.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False
            cboCommissionOn.Enabled = False
            dtpDueDate.Enabled = False
            txtCommissionAmt.Enabled = False
        End If
    End Sub

    Private Sub txtPercentageOccupancyTax_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPercentageOccupancyTax.Leave
        If txtPercentageOccupancyTax.Text = "" Or Val(txtPercentageOccupancyTax.Text) = 0 Then
            txtPercentageOccupancyTax.Text = StringTable.GetString2(124908)
        End If
    End Sub

    Private Sub txtPercentageOccupancyTax_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPercentageOccupancyTax.KeyPress
        Try
            e.Handled = SalesHelpers.IsNumericKeyAllowed(e.KeyChar, txtPercentageOccupancyTax, True, True)
        Catch ex As Exception
            AppState.HandleError(FileName & StringTable.GetString2(124912), ex.Message, "")
        End Try
    End Sub

    Private Sub txtPercentageSalesTax_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPercentageSalesTax.Leave
        If txtPercentageSalesTax.Text = "" Or Val(txtPercentageSalesTax.Text) = 0 Then
            txtPercentageSalesTax.Text = StringTable.GetString2(124916)
        End If
    End Sub

    Private Sub txtPercentageSalesTax_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPercentageSalesTax.KeyPress
        Try
            e.Handled = SalesHelpers.IsNumericKeyAllowed(e.KeyChar, txtPercentageSalesTax, True, True)
        Catch ex As Exception
            AppState.HandleError(FileName & StringTable.GetString2(124920), ex.Message, "")
        End Try
    End Sub

    ' Reloads the commission terms when the commission button is checked.
    Private Sub btnCommissionApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCommissionApply.Click
        Try
            ' Programmatic checks made while loading are ignored until the flag is set.
            If Not boolIsChangeBusinessSource Then
                Exit Sub
            End If
            EnableCommissionControls()

            ' Checking the button reloads the stored terms but keeps the user's check. Unchecking
            ' leaves the values displayed, and btnOK_Click zeroes them.
            If btnCommissionApply.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked Then
                LoadBusinessSourceCache(True)
            End If
        Catch ex As Exception
            AppState.HandleError(FileName & StringTable.GetString2(124924), ex.Message, "")
        End Try
    End Sub

    Private Sub btnApplyBusinessSourceRate_ButtonSpecPropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles btnApplyBusinessSourceRate.ButtonSpecPropertyChanged
        ' Reacts to any property change of the button, and re-reads its checked state each time.
        ' While the flag is True, it keeps boolApplyRate and the rent amount in step with the
        ' button.
        If Not boolIsChangeBusinessSource Then
            Exit Sub
        End If
        If btnApplyBusinessSourceRate.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked Then
            boolApplyRate = True
            If dgList.RowCount > 0 Then
                dblRentAmount = Val(dgList(3, dgList.SelectedRows(0).Index).Value)
            End If
        ElseIf btnApplyBusinessSourceRate.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked Then
            boolApplyRate = False
        End If
    End Sub

    ' Sets the prepaid rent, rate and tax exempt buttons for the selected business source.
    Private Sub LoadBusinessSourceFlags()
        Dim sqlComm As SqlClient.SqlCommand
        Dim sqlDR As SqlDataReader
        Dim strSQL As String = ""
        sqlComm = Nothing
        sqlDR = Nothing

        Try
            ' Going back to the caller's original business source, when it is not 0, restores all
            ' four buttons from the Original fields and skips the query. Because
            ' dgBusinessSource_CellClick calls this after LoadBusinessSourceCache, this also
            ' overrides the commission state the cache set.
            If intSelectedBusinessSourceID = intOriginalBusinessSourceID And intOriginalBusinessSourceID <> 0 Then
                If boolOriginalPrepaidRent Then
                    btnIsPrepaidRent.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked
                Else
                    btnIsPrepaidRent.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked
                End If
                If boolOriginalApplyRate Then
                    btnApplyBusinessSourceRate.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked
                Else
                    btnApplyBusinessSourceRate.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked
                End If
                If boolOriginalApplyCommission Then
                    btnCommissionApply.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked
                Else
                    btnCommissionApply.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked
                End If
                If _originalTaxExempt Then
                    btnIsTaxExempt.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked
                Else
                    btnIsTaxExempt.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked
                End If
                Exit Sub
            End If

            strSQL = StringTable.GetString2(124928)
            sqlComm = New SqlClient.SqlCommand
            With sqlComm
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Connection = AppState.DbConnection
                .Parameters.AddWithValue(StringTable.GetString2(124932), intSelectedBusinessSourceID)
                sqlDR = .ExecuteReader
                ' Prepaid rent and apply rate are cleared before the query, so a business source
                ' without a row ends with both unchecked. The tax-exempt button changes only when
                ' a row exists, and the commission button is not touched.
                btnIsPrepaidRent.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked
                btnApplyBusinessSourceRate.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked
                If sqlDR.HasRows Then
                    sqlDR.Read()
                    If sqlDR(StringTable.GetString2(124936)) = True Then
                        btnIsPrepaidRent.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked
                    End If
                    If sqlDR(StringTable.GetString2(124940)) = True Then
                        btnApplyBusinessSourceRate.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked
                    End If
                    If sqlDR(StringTable.GetString2(124944)) = True Then
                        btnIsTaxExempt.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked
                    Else
                        btnIsTaxExempt.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked
                    End If
                End If
            End With
        Catch ex As Exception
            AppState.HandleError(FileName & StringTable.GetString2(124948), ex.Message, "")
        Finally
            If sqlDR IsNot Nothing Then
                If Not sqlDR.IsClosed Then
                    sqlDR.Close()
                End If
                sqlDR = Nothing
            End If
            If sqlComm IsNot Nothing Then
                sqlComm.Parameters.Clear()
                sqlComm = Nothing
            End If
        End Try
    End Sub

    Private Sub btnIsTaxExempt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIsTaxExempt.Click
        Try
            If Not boolIsChangeBusinessSource Then
                Exit Sub
            End If
            ' btnOK_Click re-reads the button anyway, so this mainly keeps the field current while
            ' the dialog is open.
            If btnIsTaxExempt.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked Then
                _isTaxExempt = True
            ElseIf btnIsTaxExempt.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked Then
                _isTaxExempt = False
            End If
        Catch ex As Exception
            AppState.HandleError(FileName & StringTable.GetString2(124952), ex.Message, "")
        End Try
    End Sub

    ' Calculates the commission amount from the entered percentages.
    Private Sub CalculateCommissionAmount()
        Dim dblCommPriceAmount As Double = 0.0

        Try
            ' Each positive percentage adds its rate total × percent / 100. Example: rent 500 at
            ' 10% plus sales tax 40 at 5% gives 50 + 2 = 52. The sum is written to the amount box
            ' whichever mode is selected.
            If cboCommissionOn.SelectedIndex = 0 Then
                txtCommissionAmt.Text = Format(0, AppState.AmountFormat)
            End If
            If Val(txtPercentageOnRent.Text) > 0.0 Then
                dblCommPriceAmount = dblCommPriceAmount + dblRentRate * Val(txtPercentageOnRent.Text) / 100.0
            End If
            If Val(txtPercentageOccupancyTax.Text) > 0.0 Then
                dblCommPriceAmount = dblCommPriceAmount + dblOccupancyRate * Val(txtPercentageOccupancyTax.Text) / 100.0
            End If
            If Val(txtPercentageOnOtherCharge.Text) > 0.0 Then
                dblCommPriceAmount = dblCommPriceAmount + dblOtherChargeRate * Val(txtPercentageOnOtherCharge.Text) / 100.0
            End If
            If Val(txtPercentageSalesTax.Text) > 0.0 Then
                dblCommPriceAmount = dblCommPriceAmount + dblSalesTaxRate * Val(txtPercentageSalesTax.Text) / 100.0
            End If
            txtCommissionAmt.Text = Format(dblCommPriceAmount, AppState.AmountFormat)
        Catch ex As Exception
            AppState.HandleError(FileName & StringTable.GetString2(124956), ex.Message, "")
        End Try
    End Sub

    ' Shared TextChanged handler of the percentage text boxes.
    Private Sub txtTextbox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Attached at the end of LoadControls to all four percentage boxes; the commission amount
        ' box itself has no handler.
        Try
            If Not boolIsChangeBusinessSource Then
                Exit Sub
            End If
            CalculateCommissionAmount()
        Catch ex As Exception
            AppState.HandleError(FileName & StringTable.GetString2(124960), ex.Message, "")
        End Try
    End Sub

End Class
