' Stores tax settings, reads rates back, and computes per-row tax amounts, all against the
' database reached through GlobalState. SaveTaxSettings writes the rate fields and the two night
' limits. LoadTaxRates and TryLoadTaxRate read rates back. CalculateTaxBreakdown processes three
' kinds of work rows night by night: it calls LoadTaxTableRates and GetTaxHistory for each kind
' and row, writes one result row per work row, and then calls DeleteTaxWorkData.
' FillTaxSummaryGrid and FillTaxDetailGrid rebuild display grids from queries, and
' InsertTaxTransaction refreshes the detail grid after each insert. Caught errors are logged
' through GlobalState.LogError; the Boolean functions turn them into False, while
' LoadTaxTableRates rethrows.
Imports System.Reflection
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit
Imports ELTETIX.Libraries.Enumerations
Imports App.Localization.ProcessMemoryHelper

''' <summary>
''' Keeps one set of tax settings in fields between calls. The setters or LoadTaxRates fill them,
''' and SaveTaxSettings and PostTaxStatement pass them on. The three date-keyed dictionaries are
''' working state that CalculateTaxBreakdown refills for each tax kind.
''' </summary>
Public Class TaxCalculator

#Region "Variables"

    ''' <summary>
    ''' Percentage occupancy rate. SaveTaxSettings sends it. LoadTaxRates overwrites it only in the
    ''' branch where StartDate has no reservation records, so in the other branch it keeps whatever
    ''' value it had.
    ''' </summary>
    Private m_OccupancyTaxRate As Double
    ''' <summary>
    ''' Sent by SaveTaxSettings. Within this class only SetOccupancyFlatTaxPerDay assigns it;
    ''' LoadTaxRates fills the separate Amount field instead.
    ''' </summary>
    Private m_OccupancyFlatTaxPerDay As Double
    ''' <summary>
    ''' Both strings start empty rather than Nothing, so SaveTaxSettings passes a string value for
    ''' them even when no setter has run.
    ''' </summary>
    Private m_TaxName As String = ""
    Private m_TaxIdentifier As String = ""
    Private m_TaxTypeID As Integer
    Private m_TaxFrequency As Integer

    ''' <summary>
    ''' Loaded by both branches of LoadTaxRates from the first row returned. When no row comes back
    ''' it keeps its previous value.
    ''' </summary>
    Private m_SalesTaxRate As Double
    ''' <summary>
    ''' LoadTaxRates reads the per-day and per-stay amounts in either branch, and SaveTaxSettings
    ''' sends them.
    ''' </summary>
    Private m_OccupancyFlatTaxPerDayAmount As Double
    Private m_OccupancyFlatTaxPerStayAmount As Double
    Private m_SalesTaxFlatAmount As Double

    ''' <summary>
    ''' SaveTaxSettings passes these flags as Boolean parameters. PostTaxStatement converts
    ''' m_IsTaxInclusive and m_IsExemptAfterStay to 1 or 0 first.
    ''' </summary>
    Private m_IsTaxInclusive As Boolean
    Private m_IsOccupancyTaxed As Boolean
    Private m_IsSalesTaxed As Boolean
    Private m_IsExemptAfterStay As Boolean
    ''' <summary>
    ''' SaveTaxSettings sets this True only when the given date is a single-day StartDate/EndDate
    ''' period with no stored, pending or active rows. Apart from SetUseToday, nothing in this class
    ''' sets it back to False.
    ''' </summary>
    Private m_UseToday As Boolean

    ''' <summary>
    ''' Rate lookups are keyed by a date turned into an Integer through FormatDisplayDate, and each
    ''' rate is kept as text made by CStr(Val(...)). LoadTaxTableRates rebuilds all three from one
    ''' query, and CalculateTaxBreakdown converts the values back with CDbl. The formatted date must
    ''' be numeric text, or CInt fails.
    ''' </summary>
    Private m_OccFlatTax As New Dictionary(Of Integer, String)
    Private m_SalesFlatTax As New Dictionary(Of Integer, String)
    Private m_SalesTaxOnOccTax As New Dictionary(Of Integer, String)

    Private Const COL_FROM_DATE As String = "FromDate"
    Private Const COL_TO_DATE As String = "ToDate"
    Private Const COL_OCCUPANCY_TAX_RATE As String = "OccupancyTaxRate"
    Private Const COL_OCCUPANCY_FLAT_TAX_PER_DAY As String = "OccupancyFlatTaxPerDay"
    Private Const COL_OCCUPANCY_FLAT_TAX_PER_STAY As String = "OccupancyFlatTaxPerStay"
    Private Const COL_SALES_TAX As String = "SalesTax"
    Private Const COL_TAX_TYPE As String = "TaxType"
    Private Const COL_TAX_NAME As String = "TaxName"
    Private Const COL_TAX_RATE As String = "TaxRate"
    Private Const COL_TAX_ID As String = "TaxID"
    Private Const COL_PERCENTAGE_OR_AMOUNT As String = "PercentageOrAmount"
    Private Const COL_TAX_FREQUENCY As String = "TaxFrequency"
    Private Const COL_EXEMPT_AFTER As String = "ExemptAfter"

#End Region

#Region "Properties"

    ''' <summary>
    ''' The Get/Set pairs below read and write the fields directly with no checks, so any value,
    ''' including a negative rate, reaches SaveTaxSettings as given.
    ''' </summary>
    Public Function GetOccupancyTaxRate() As Double
        Return m_OccupancyTaxRate
    End Function

    Public Sub SetOccupancyTaxRate(ByVal Value As Double)
        m_OccupancyTaxRate = Value
    End Sub

    Public Function GetOccupancyFlatTaxPerDay() As Double
        Return m_OccupancyFlatTaxPerDay
    End Function

    Public Sub SetOccupancyFlatTaxPerDay(ByVal Value As Double)
        m_OccupancyFlatTaxPerDay = Value
    End Sub

    Public Function GetSalesTaxRate() As Double
        Return m_SalesTaxRate
    End Function

    Public Sub SetSalesTaxRate(ByVal Value As Double)
        m_SalesTaxRate = Value
    End Sub

    Public Function GetIsTaxInclusive() As Boolean
        Return m_IsTaxInclusive
    End Function

    Public Sub SetIsTaxInclusive(ByVal Value As Boolean)
        m_IsTaxInclusive = Value
    End Sub

    Public Function GetIsExemptAfterStay() As Boolean
        Return m_IsExemptAfterStay
    End Function

    Public Sub SetIsExemptAfterStay(ByVal Value As Boolean)
        m_IsExemptAfterStay = Value
    End Sub

    Public Function GetOccupancyFlatTaxPerDayAmount() As Double
        Return m_OccupancyFlatTaxPerDayAmount
    End Function

    Public Sub SetOccupancyFlatTaxPerDayAmount(ByVal Value As Double)
        m_OccupancyFlatTaxPerDayAmount = Value
    End Sub

    Public Function GetIsOccupancyTaxed() As Boolean
        Return m_IsOccupancyTaxed
    End Function

    Public Sub SetIsOccupancyTaxed(ByVal Value As Boolean)
        m_IsOccupancyTaxed = Value
    End Sub

    Public Function GetOccupancyFlatTaxPerStayAmount() As Double
        Return m_OccupancyFlatTaxPerStayAmount
    End Function

    Public Sub SetOccupancyFlatTaxPerStayAmount(ByVal Value As Double)
        m_OccupancyFlatTaxPerStayAmount = Value
    End Sub

    Public Function GetIsSalesTaxed() As Boolean
        Return m_IsSalesTaxed
    End Function

    Public Sub SetIsSalesTaxed(ByVal Value As Boolean)
        m_IsSalesTaxed = Value
    End Sub

    Public Function GetUseToday() As Boolean
        Return m_UseToday
    End Function

    Public Sub SetUseToday(ByVal Value As Boolean)
        m_UseToday = Value
    End Sub

    Public Function GetTaxName() As String
        Return m_TaxName
    End Function

    Public Sub SetTaxName(ByVal Value As String)
        m_TaxName = Value
    End Sub

    Public Function GetTaxIdentifier() As String
        Return m_TaxIdentifier
    End Function

    Public Sub SetTaxIdentifier(ByVal Value As String)
        m_TaxIdentifier = Value
    End Sub

#End Region


#Region "New Functions/Subs"

    ''' <summary>
    ''' Saves the field values through a stored procedure dated dtTaxDate, then records the two
    ''' night limits. The default #12:00:00 AM# means no date was passed, and the save is then dated
    ''' GlobalState.StartDate with no prompt. With a date passed, the user must confirm first, and a
    ''' No answer returns False before anything is written. The result is True only when the
    ''' procedure's output code comes back as 0 or DBNull.
    ''' </summary>
    Public Function SaveTaxSettings(ByVal iOccTaxExemptDays As Integer, ByVal iOccTaxPerDayExemptDays As Integer, Optional ByVal dtTaxDate As Date = #12:00:00 AM#) As Boolean

        ' Holds the procedure's result code. It stays 0 unless the output parameter comes back
        ' non-null.
        Dim tmp As Integer
        Dim objCmd As SqlCommand = New SqlCommand
        Dim pCmd As ValueTable = New ValueTable
        Dim mysql As String = ""

        Try
            If dtTaxDate <> #12:00:00 AM# Then
                ' VB And does not short-circuit, so all three DataAccess checks run on every dated
                ' call, even when the date test already fails. When every test passes, m_UseToday
                ' is set. dtTaxDate already equals StartDate, so the assignment leaves it
                ' unchanged.
                If dtTaxDate = GlobalState.StartDate And GlobalState.StartDate = GlobalState.EndDate And Not DataAccess.HasStoredRows() And Not DataAccess.HasPendingRows() And Not DataAccess.HasActiveRows() Then
                    dtTaxDate = GlobalState.StartDate
                    m_UseToday = True
                End If

                ' The prompt shows the chosen date between localized texts. DefaultButton2 makes
                ' No the default, so pressing Enter cancels. Any result other than No falls
                ' through the empty Then branch and continues to the save.
                If MsgBox(ResourceHelper.GetLocalizedString(461, ResolveName(15324)) & dtTaxDate & ResourceHelper.GetLocalizedString(462, ResolveName(15328)) & ResolveName(15332) & ResourceHelper.GetLocalizedString(463, ResolveName(15336)), CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, MsgBoxStyle), GlobalState.MessageTitle) <> MsgBoxResult.No Then
                Else
                    Return False
                End If
            Else
                ' Undated calls are always saved against the current StartDate.
                dtTaxDate = GlobalState.StartDate
            End If

            With objCmd
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.StoredProcedure
                ' Parameters of a stored procedure call are bound by name, so the order below does
                ' not matter, but each name must match a procedure parameter.
                .CommandText = ResolveName(15340)

                .Parameters.Clear()

                ' The save date goes in as a Date value, whereas the other queries in this class
                ' pass dates as FormatDisplayDate text.
                .Parameters.AddWithValue(ResolveName(15344), dtTaxDate)
                .Parameters.AddWithValue(ResolveName(15348), m_OccupancyTaxRate)
                .Parameters.AddWithValue(ResolveName(15352), m_OccupancyFlatTaxPerDay)
                .Parameters.AddWithValue(ResolveName(15356), m_SalesTaxRate)
                .Parameters.AddWithValue(ResolveName(15360), m_IsTaxInclusive)
                .Parameters.AddWithValue(ResolveName(15364), m_IsExemptAfterStay)
                .Parameters.AddWithValue(ResolveName(15368), m_OccupancyFlatTaxPerDayAmount)
                .Parameters.AddWithValue(ResolveName(15372), m_IsOccupancyTaxed)
                .Parameters.AddWithValue(ResolveName(15376), m_OccupancyFlatTaxPerStayAmount)
                .Parameters.AddWithValue(ResolveName(15380), m_IsSalesTaxed)
                .Parameters.AddWithValue(ResolveName(15384), m_TaxName)
                .Parameters.AddWithValue(ResolveName(15388), m_TaxIdentifier)

                ' tmp is still 0 here, so AddWithValue gives the output parameter an integer type.
                .Parameters.AddWithValue(ResolveName(15392), tmp).Direction = ParameterDirection.Output

                .ExecuteNonQuery()

                ' A DBNull result leaves tmp at 0, which counts as success.
                If Not IsDBNull(.Parameters(ResolveName(15392)).Value) Then tmp = CInt(.Parameters(ResolveName(15392)).Value)
            End With

            If tmp <> 0 Then
                ' The message shows the returned code between two fixed texts. Retry and Cancel
                ' are offered, but the method returns False whichever is chosen, so retrying is up
                ' to the caller.
                zaldetiaMsgBox.Show(ResolveName(15396) & tmp & ResolveName(15400), GlobalState.MessageTitle, MessageBoxButtons.RetryCancel, MessageBoxIcon.Stop)
                Return False
            End If

            ' Both limits go into a ValueTable under two named settings before GlobalState
            ' receives them. If this step throws, the GlobalState values below stay unchanged.
            pCmd.Setting(ResolveName(15404)) = iOccTaxExemptDays
            pCmd.Setting(ResolveName(15408)) = iOccTaxPerDayExemptDays

            ' These two values become the night limits in CalculateTaxBreakdown. OccTaxExemptDays
            ' caps the nights charged the occupancy table rate, and OccTaxPerDayExemptDays caps those
            ' charged the flat sales rate; 0 means no limit. Both also decide whether the
            ' whole-row shortcut is allowed.
            GlobalState.OccTaxExemptDays = iOccTaxExemptDays
            GlobalState.OccTaxPerDayExemptDays = iOccTaxPerDayExemptDays

            ' Reached only after the procedure returned code 0 and both limits were stored.
            SaveTaxSettings = True

        Catch ex1 As SqlException
            ' The log entry starts with the text from ToString and ends with the method name, so
            ' each entry can be traced to this method.
            GlobalState.LogError(ToString() & ResolveName(15412) & MethodBase.GetCurrentMethod.Name.ToString, ex1.Message, "")
            SaveTaxSettings = False
        Catch ex As Exception
            GlobalState.LogError(ToString() & ResolveName(15416) & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
            SaveTaxSettings = False
        Finally
            ' Finally also runs after the early Return False statements, so the parameters are
            ' cleared on every exit.
            pCmd = Nothing
            objCmd.Parameters.Clear()
            objCmd = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Reads the rates in force on GlobalState.StartDate into the fields. It returns True even when
    ''' the query finds no row, and in that case the fields keep their old values. If
    ''' HasReservationRecords finds records for StartDate, only the two flat amounts and
    ''' m_SalesTaxRate are read; otherwise m_OccupancyTaxRate is read as well. Only the first row is
    ''' used.
    ''' </summary>
    Public Function LoadTaxRates() As Boolean

        Dim sql As String = ""
        Dim myCmd As SqlCommand = New SqlCommand
        Dim objRdr As SqlDataReader = Nothing

        Try
            ' Both queries receive StartDate as FormatDisplayDate text rather than as a Date
            ' parameter.
            If GlobalState.HasReservationRecords(GlobalState.StartDate, 1, 0, 0, 0) Then

                sql = ResolveName(15420)

                With myCmd
                    .Connection = GlobalState.DatabaseConnection
                    .CommandType = CommandType.Text
                    .CommandText = sql

                    .Parameters.Clear()
                    .Parameters.AddWithValue(ResolveName(15424), RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False))

                    objRdr = .ExecuteReader

                    If objRdr.HasRows Then
                        objRdr.Read()
                        ' Val turns each column value into a Double. Text that is not numeric
                        ' yields 0 rather than an error.
                        m_OccupancyFlatTaxPerDayAmount = Val(objRdr(ResolveName(15428)))
                        m_OccupancyFlatTaxPerStayAmount = Val(objRdr(ResolveName(15432)))
                        m_SalesTaxRate = Val(objRdr(ResolveName(15436)))
                    End If
                End With
            Else
                ' Without reservation records for StartDate, this second query also supplies the
                ' percentage occupancy rate.
                sql = ResolveName(15440)

                With myCmd
                    .Connection = GlobalState.DatabaseConnection
                    .CommandType = CommandType.Text
                    .CommandText = sql

                    .Parameters.Clear()
                    .Parameters.AddWithValue(ResolveName(15444), RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False))

                    objRdr = .ExecuteReader

                    If objRdr.HasRows Then
                        objRdr.Read()
                        m_OccupancyTaxRate = Val(objRdr(ResolveName(15448)))
                        m_OccupancyFlatTaxPerDayAmount = Val(objRdr(ResolveName(15452)))
                        m_OccupancyFlatTaxPerStayAmount = Val(objRdr(ResolveName(15456)))
                        m_SalesTaxRate = Val(objRdr(ResolveName(15460)))
                    End If
                End With
            End If
            LoadTaxRates = True

        Catch ex1 As SqlException
            GlobalState.LogError(ToString() & ResolveName(15464) & MethodBase.GetCurrentMethod.Name.ToString, ex1.Message, "")
            LoadTaxRates = False
        Catch ex As Exception
            GlobalState.LogError(ToString() & ResolveName(15468) & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
            LoadTaxRates = False

        Finally
            ' The reader must be closed because a SqlConnection allows only one open reader unless
            ' multiple active result sets are enabled, and the other methods here use the same
            ' GlobalState.DatabaseConnection.
            If Not objRdr Is Nothing Then
                objRdr.Close()
            End If
            myCmd.Parameters.Clear()
            myCmd = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Runs one parameterized text command with the four values. It returns True once the command
    ''' executes, whatever number of rows it touched. Only SqlException is caught here; any other
    ''' exception reaches the caller.
    ''' </summary>
    Public Function InsertTaxRecord(ByVal iTaxID As Integer, ByVal iOccTaxID As Integer, ByVal dbOccTaxRate As Double, ByVal iSalesTax As Integer) As Boolean

        Dim sql As String = ""
        Dim myCmd As New SqlCommand

        Try
            sql = ResolveName(15472)

            With myCmd
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text
                .CommandText = sql

                .Parameters.Clear()
                ' iTaxID is added last even though it is the first argument. SqlClient binds the
                ' parameters to the query text by name, so the order does not matter.
                .Parameters.AddWithValue(ResolveName(15476), iOccTaxID)
                .Parameters.AddWithValue(ResolveName(15480), dbOccTaxRate)
                .Parameters.AddWithValue(ResolveName(15484), iSalesTax)
                .Parameters.AddWithValue(ResolveName(15488), iTaxID)

                .ExecuteNonQuery()
            End With

            InsertTaxRecord = True
        Catch ex1 As SqlException
            GlobalState.LogError(ToString() & ResolveName(15492) & MethodBase.GetCurrentMethod.Name.ToString, ex1.Message, "")
            InsertTaxRecord = False
        Finally
            myCmd.Parameters.Clear()
            myCmd = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Runs a stored procedure for StartDate with the two flags sent as 1 or 0, and returns True
    ''' only when the output code is 0. A nonzero code is logged with its value and gives False. The
    ''' early Exit Function still passes through Finally.
    ''' </summary>
    Public Function PostTaxStatement() As Boolean

        Dim m_Cmd1 As SqlCommand = New SqlCommand

        Try
            With m_Cmd1
                .CommandType = CommandType.StoredProcedure
                .Connection = GlobalState.DatabaseConnection
                .CommandText = ResolveName(15496)

                .Parameters.Clear()

                ' StartDate is sent as FormatDisplayDate text.
                .Parameters.AddWithValue(ResolveName(15500), RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False))
                ' IIf evaluates both arms and returns Object, so the parameter receives a boxed
                ' Integer 1 or 0 rather than a Boolean.
                .Parameters.AddWithValue(ResolveName(15504), IIf(m_IsTaxInclusive, 1, 0))
                .Parameters.AddWithValue(ResolveName(15508), IIf(m_IsExemptAfterStay, 1, 0))

                ' The output parameter starts at 0 and takes an integer type from that value.
                .Parameters.AddWithValue(ResolveName(15512), 0).Direction = ParameterDirection.Output

                .ExecuteNonQuery()

                ' Any nonzero output code, for example 3, is logged together with the code, and
                ' the method reports False.
                If .Parameters(ResolveName(15516)).Value <> 0 Then
                    GlobalState.LogError(Err.Source, ResolveName(15520) & .Parameters(ResolveName(15524)).Value, "")
                    PostTaxStatement = False
                    Exit Function
                End If
            End With

            PostTaxStatement = True

        Catch ex1 As SqlException
            GlobalState.LogError(ToString() & ResolveName(15528) & MethodBase.GetCurrentMethod.Name.ToString, ex1.Message, "")
            PostTaxStatement = False
        Catch ex As Exception
            GlobalState.LogError(ToString() & ResolveName(15532) & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
            PostTaxStatement = False
        Finally
            m_Cmd1.Parameters.Clear()
            m_Cmd1 = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Computes tax for each work row across three tax kinds (i = 0, 1, 2) and writes one result
    ''' row per work row. For each kind it reloads the date-keyed rates, reads the work rows, and
    ''' walks each row's nights. Along the way it sums occupancy, flat sales and sales-on-occupancy
    ''' amounts and tracks the night number of the stay in iStayCount. After each kind it deletes
    ''' that kind's work data. Any error, including a missing rate key, is logged and returns False;
    ''' result rows already written are not undone here.
    ''' </summary>
    Public Function CalculateTaxBreakdown() As Boolean

        Dim dbTaxRate, dbSalesRate, dbSalesOnOccRate, dbOccRate, dbOccTaxTotal As Double
        Dim iStayCount As Integer
        Dim blNewStay As Boolean
        Dim dbOccTaxRateSum, dbStayTotal, dbOccTaxRate, dbOccFTax, dbSalesTax, dbSalesOnOccTax As Double
        Dim dtFromTaxDate As Date
        Dim tmpdt As Date
        Dim dtRowDate As Date
        Dim iDay As Integer = 0
        ' iTotalDays is set to 0 once per call and never reset. It therefore sums the day counts
        ' of every row of all three kinds, and the shortcut test compares the night limits with
        ' this running total.
        Dim iTotalDays As Integer = 0
        Dim i1 As Integer = 0
        ' iLoopRID is the current row's ID and iLastRID the previous row's. When they match, the
        ' row continues the same stay, so iStayCount is not restarted and the per-stay rate is not
        ' looked up again.
        Dim iLoopRID As Integer = 0
        Dim iLastRID As Integer = 0
        Dim diCnt, iDayCount, i, iTaxSchedID As Integer
        Dim sql As String = ""
        Dim sStayExemptDates As String = ""
        Dim blOk As Boolean = True
        Dim m_DT As New DataTable
        Dim myInsCmd As New SqlCommand
        Dim myExTmt1 As New SqlCommand
        Dim myExTmt As New SqlCommand
        Dim taxDataRdr As SqlDataReader = Nothing
        Dim workDataRdr As SqlDataReader = Nothing
        ' tmpSDic maps each night of the current row, as an integer date key, to the exemption
        ' marker in force when that night was processed. An empty string means no exemption.
        Dim tmpSDic As New Dictionary(Of Integer, String)
        Dim dicTaxHistoryData As New Dictionary(Of Integer, String)

        Try
            Dim diCnt1 As Integer

            For i = 0 To 2

                ' Reset for each kind, so the first row of each kind always counts as a new stay.
                iLastRID = 0

                ' Must run before the rows are read, because the in-memory fallback lookups below
                ' use the dictionaries for this kind. If it finds no rates, the dictionaries keep
                ' the previous kind's values.
                LoadTaxTableRates(i)

                ' Each kind has its own work-row query, which takes no parameters, and further
                ' down its own insert statement.
                If i = 0 Then
                    sql = ResolveName(15536)
                ElseIf i = 1 Then
                    sql = ResolveName(15540)
                ElseIf i = 2 Then
                    sql = ResolveName(15544)
                End If

                With myExTmt
                    .Connection = GlobalState.DatabaseConnection
                    .CommandType = CommandType.Text
                    .CommandText = sql
                    .Parameters.Clear()

                    ' taxDataRdr stays open while GetTaxHistory, the rate-table fills and the
                    ' insert run on the same connection. The connection must therefore allow
                    ' multiple active result sets.
                    taxDataRdr = .ExecuteReader
                End With


                If taxDataRdr.HasRows Then

                    While taxDataRdr.Read

                        iLoopRID = CInt(Val(taxDataRdr(ResolveName(15548))))
                        ' Per-row state is reset here. iStayCount is not reset, because
                        ' consecutive rows with the same ID form one stay.
                        tmpSDic.Clear()
                        sStayExemptDates = ""

                        ' Keys -1, -2 and -3 in this dictionary switch off the in-memory
                        ' occupancy, flat sales and sales-on-occupancy rates for this row. Other
                        ' keys are compared with the ID of each rate-table row and exclude that
                        ' rate row.
                        dicTaxHistoryData = GetTaxHistory(iLoopRID, i)

                        ' iTaxSchedID passes through unchanged to the result row.
                        iTaxSchedID = CInt(Val(taxDataRdr(ResolveName(15552))))
                        ' A row with iDayCount 0 or less walks no nights and leaves tmpSDic empty.
                        ' The status lookup further down then throws, and the calculation ends
                        ' with False.
                        iDayCount = CInt(Val(taxDataRdr(ResolveName(15556))))
                        dbStayTotal = Val(taxDataRdr(ResolveName(15560)))
                        dtFromTaxDate = CDate(taxDataRdr(ResolveName(15564)))
                        ' Added before the shortcut test, so the test already counts this row's
                        ' days. Example: with OccTaxExemptDays at 5, a first row of 3 days gives a
                        ' total of 3, below 5. A following row of 3 days brings the total to 6 and
                        ' takes the per-night path.
                        iTotalDays = iTotalDays + iDayCount

                        dbOccTaxRate = 0.0
                        dbOccFTax = 0.0
                        dbSalesTax = 0.0
                        dbSalesOnOccTax = 0.0
                        dbOccTaxRateSum = 0.0
                        diCnt = 0

                        ' The whole-row shortcut is taken only for rows longer than one day where
                        ' neither night limit can be reached. OccTaxExemptDays and
                        ' OccTaxPerDayExemptDays must each be 0, meaning no limit, or larger than the
                        ' days counted so far.
                        If iDayCount > 1 And Not GlobalState.CanBookDateRange(dtFromTaxDate, iDayCount, iTotalDays) And (GlobalState.OccTaxExemptDays > iTotalDays Or GlobalState.OccTaxExemptDays = 0) And (GlobalState.OccTaxPerDayExemptDays > iTotalDays Or GlobalState.OccTaxPerDayExemptDays = 0) Then

                            ' The whole-row formula is used only when HasOverlappingBookings is
                            ' False and the history is empty. Because the history must be empty,
                            ' the ContainsKey(-1), (-2) and (-3) tests in this block are always
                            ' False, and sStayExemptDates stays empty.
                            If Not GlobalState.HasOverlappingBookings(dtFromTaxDate, iDayCount) And dicTaxHistoryData.Count = 0 Then

                                If iLoopRID <> iLastRID Then
                                    iStayCount = 1
                                End If

                                ' Each in-memory rate is looked up by the row's own start date
                                ' first, then the day after StartDate, then StartDate. If none of
                                ' the three keys exists, the indexer throws KeyNotFoundException,
                                ' which ends the whole calculation with False.
                                If dicTaxHistoryData.ContainsKey(-1) Then
                                    sStayExemptDates = CStr(dtFromTaxDate)
                                ElseIf m_OccFlatTax.ContainsKey(CInt(RegionalFormats.FormatDisplayDate(CStr(dtFromTaxDate), False))) Then
                                    dbOccRate = CDbl(m_OccFlatTax(CInt(RegionalFormats.FormatDisplayDate(CStr(dtFromTaxDate), False))))
                                ElseIf m_OccFlatTax.ContainsKey(CInt(RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate.AddDays(1)), False))) Then
                                    dbOccRate = CDbl(m_OccFlatTax(CInt(RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate.AddDays(1)), False))))
                                Else
                                    dbOccRate = CDbl(m_OccFlatTax(CInt(RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False))))
                                End If

                                ' dbSalesRate starts at 0, so the += and = forms below give the
                                ' same value.
                                dbSalesRate = 0
                                If dicTaxHistoryData.ContainsKey(-2) Then
                                    sStayExemptDates = CStr(dtFromTaxDate)
                                ElseIf m_SalesFlatTax.ContainsKey(CInt(RegionalFormats.FormatDisplayDate(CStr(dtFromTaxDate), False))) Then
                                    dbSalesRate += CDbl(m_SalesFlatTax(CInt(RegionalFormats.FormatDisplayDate(CStr(dtFromTaxDate), False))))
                                ElseIf m_SalesFlatTax.ContainsKey(CInt(RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate.AddDays(1)), False))) Then
                                    dbSalesRate = CDbl(m_SalesFlatTax(CInt(RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate.AddDays(1)), False))))
                                Else
                                    dbSalesRate += CDbl(m_SalesFlatTax(CInt(RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False))))
                                End If

                                ' The per-stay rate is read only on the first row of a stay. A
                                ' continuing row with the same ID gets 0, so the stay pays the
                                ' rate once.
                                If iLoopRID <> iLastRID Then
                                    dbSalesOnOccRate = 0
                                    If dicTaxHistoryData.ContainsKey(-3) Then
                                        sStayExemptDates = CStr(dtFromTaxDate)
                                    ElseIf m_SalesTaxOnOccTax.ContainsKey(CInt(RegionalFormats.FormatDisplayDate(CStr(dtFromTaxDate), False))) Then
                                        dbSalesOnOccRate += CDbl(m_SalesTaxOnOccTax(CInt(RegionalFormats.FormatDisplayDate(CStr(dtFromTaxDate), False))))
                                    ElseIf m_SalesTaxOnOccTax.ContainsKey(CInt(RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate.AddDays(1)), False))) Then
                                        dbSalesOnOccRate += CDbl(m_SalesTaxOnOccTax(CInt(RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate.AddDays(1)), False))))
                                    Else
                                        dbSalesOnOccRate += CDbl(m_SalesTaxOnOccTax(CInt(RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False))))
                                    End If
                                Else
                                    dbSalesOnOccRate = 0
                                End If

                                ' Each amount is formatted with GlobalState.DecimalFormat and
                                ' converted back to Double, so every step is rounded. Example: a
                                ' row total of 300 at a 10 percent rate gives 30, and a flat sales
                                ' rate of 2 over 3 days gives 6.
                                dbOccTaxRate = Format(dbStayTotal * dbOccRate / 100, GlobalState.DecimalFormat)
                                dbOccTaxTotal += dbStayTotal + dbOccTaxRate
                                ' dbOccFTax was reset to 0 for this row, so here it equals
                                ' dbOccTaxRate. The per-stay amount two lines down is the rate
                                ' itself, not multiplied by the days.
                                dbOccFTax = Format(dbOccFTax + dbStayTotal * dbOccRate / 100, GlobalState.DecimalFormat)
                                dbSalesTax = Format(dbSalesRate * iDayCount, GlobalState.DecimalFormat)
                                dbSalesOnOccTax = Format(dbSalesOnOccRate, GlobalState.DecimalFormat)

                                ' In this path the average taken later equals the rate itself: a
                                ' rate of 10 gives a sum of 10 and a count of 1, so 10 / 1 is
                                ' stored. A zero rate leaves both the count and the stored value
                                ' at 0.
                                If dbOccRate > 0 Then
                                    dbOccTaxRateSum = dbOccTaxRateSum + dbOccRate
                                    diCnt = diCnt + 1
                                End If

                                ' Each night gets an empty marker, and the stay counter advances
                                ' by the row's day count. Add throws on a repeated key, which
                                ' would end the calculation with False.
                                For diCnt1 = 1 To iDayCount
                                    tmpSDic.Add(CInt(RegionalFormats.FormatDisplayDate(CStr(dtFromTaxDate), False)), "")

                                    dtFromTaxDate = DateAdd(DateInterval.Day, 1, dtFromTaxDate)
                                    iStayCount = iStayCount + 1
                                Next
                            Else
                                ' Per-night path for rows that pass the length and limit test but
                                ' have overlapping bookings or history entries. Where a night has
                                ' reservation records, the database rate tables are used.
                                If iLoopRID <> iLastRID Then
                                    iStayCount = 1
                                End If

                                For iDay = 1 To iDayCount
                                    dbOccTaxRate = 0
                                    dbOccRate = 0
                                    dbTaxRate = 0
                                    dbSalesRate = 0
                                    dbSalesOnOccRate = 0

                                    ' If the night itself has no records, GetScalarDate supplies
                                    ' another date to try, and the rate query then uses that date
                                    ' through tmpdt. The in-memory rates are used only when
                                    ' neither date has records.
                                    If GlobalState.HasReservationRecords(dtFromTaxDate, 1, 0, 0, 0) Then
                                        tmpdt = dtFromTaxDate
                                        blNewStay = True
                                    Else
                                        tmpdt = GlobalState.GetScalarDate(dtFromTaxDate)

                                        If GlobalState.HasReservationRecords(tmpdt, 1, 0, 0, 0) Then
                                            blNewStay = True
                                        Else
                                            blNewStay = False
                                        End If
                                    End If

                                    If blNewStay Then

                                        ' Clear removes the previous night's rows but keeps the
                                        ' columns, so Fill adds only this night's rates.
                                        m_DT.Clear()

                                        sql = ResolveName(15568)

                                        With myExTmt1
                                            .Connection = GlobalState.DatabaseConnection
                                            .CommandType = CommandType.Text
                                            .CommandText = sql

                                            .Parameters.Clear()
                                            .Parameters.AddWithValue(ResolveName(15572), RegionalFormats.FormatDisplayDate(CStr(tmpdt), False))
                                            .Parameters.AddWithValue(ResolveName(15576), gEnumTaxType.OccupancyTax)
                                            .Parameters.AddWithValue(ResolveName(15580), gEnumTaxPercentageOrCurrency.IsPercentage)
                                            .Parameters.AddWithValue(ResolveName(15584), gEnumTaxFrequency.NoFrequency)

                                            GlobalState.DatabaseAdapter = New SqlDataAdapter(myExTmt1)
                                            GlobalState.DatabaseAdapter.Fill(m_DT)

                                            For i1 = 0 To m_DT.Rows.Count - 1
                                                ' A rate row applies while iStayCount is within its
                                                ' first tested value, or its second tested value is
                                                ' 0, and its ID is not a history key. Otherwise the
                                                ' night is marked exempt. VB Or and And evaluate
                                                ' every operand here.
                                                If (iStayCount <= m_DT.Rows(i1)(ResolveName(15588)) Or m_DT.Rows(i1)(ResolveName(15592)) = 0) And Not dicTaxHistoryData.ContainsKey(CInt(m_DT.Rows(i1)(ResolveName(15596)))) Then
                                                    dbTaxRate = m_DT.Rows(i1)(ResolveName(15600))
                                                    ' Table rates go straight into dbOccFTax and
                                                    ' dbOccTaxRateSum, while dbOccRate stays 0. Example:
                                                    ' a row total of 300 over 3 nights with rates 5 and
                                                    ' 3 adds 100 × 5 / 100 = 5 and then 3, so 8 per
                                                    ' night and 24 for the row.
                                                    dbOccFTax += dbStayTotal / iDayCount * dbTaxRate / 100
                                                    dbOccTaxRateSum += dbTaxRate
                                                Else
                                                    sStayExemptDates = RegionalFormats.FormatDisplayDate(CStr(dtFromTaxDate), False)
                                                End If
                                            Next
                                        End With
                                    ElseIf (GlobalState.OccTaxExemptDays = 0 Or iStayCount <= GlobalState.OccTaxExemptDays) And Not dicTaxHistoryData.ContainsKey(-1) Then
                                        ' The in-memory occupancy rate applies only up to
                                        ' OccTaxExemptDays nights (0 means no limit), and only
                                        ' when key -1 does not exclude it. Past that point the
                                        ' night is marked exempt.
                                        If m_OccFlatTax.ContainsKey(CInt(RegionalFormats.FormatDisplayDate(CStr(dtFromTaxDate), False))) Then
                                            dbOccRate = CDbl(m_OccFlatTax(CInt(RegionalFormats.FormatDisplayDate(CStr(dtFromTaxDate), False))))
                                        ElseIf m_OccFlatTax.ContainsKey(CInt(RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate.AddDays(1)), False))) Then
                                            dbOccRate = CDbl(m_OccFlatTax(CInt(RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate.AddDays(1)), False))))
                                        Else
                                            dbOccRate = CDbl(m_OccFlatTax(CInt(RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False))))
                                        End If
                                    Else
                                        sStayExemptDates = RegionalFormats.FormatDisplayDate(CStr(dtFromTaxDate), False)
                                    End If

                                    'flat sales tax
                                    Dim m_DT1 As New DataTable

                                    ' The flat sales check passes different arguments to
                                    ' HasReservationRecords. A night can therefore use table rates
                                    ' for one tax and in-memory rates for another.
                                    If GlobalState.HasReservationRecords(dtFromTaxDate, 1, 1, 1, 0) Then
                                        tmpdt = dtFromTaxDate
                                        blNewStay = True
                                    Else
                                        tmpdt = GlobalState.GetScalarDate(dtFromTaxDate)

                                        If GlobalState.HasReservationRecords(tmpdt, 1, 1, 1, 0) Then
                                            blNewStay = True
                                        Else
                                            blNewStay = False
                                        End If
                                    End If

                                    If blNewStay Then

                                        m_DT1.Clear()

                                        sql = ResolveName(15604)

                                        With myExTmt1
                                            .Connection = GlobalState.DatabaseConnection
                                            .CommandType = CommandType.Text
                                            .CommandText = sql

                                            .Parameters.Clear()
                                            .Parameters.AddWithValue(ResolveName(15608), RegionalFormats.FormatDisplayDate(CStr(tmpdt), False))
                                            .Parameters.AddWithValue(ResolveName(15612), gEnumTaxType.OccupancyTax)
                                            .Parameters.AddWithValue(ResolveName(15616), gEnumTaxPercentageOrCurrency.IsCurrency)
                                            .Parameters.AddWithValue(ResolveName(15620), gEnumTaxFrequency.TaxPerDay)

                                            GlobalState.DatabaseAdapter = New SqlDataAdapter(myExTmt1)
                                            GlobalState.DatabaseAdapter.Fill(m_DT1)

                                            i1 = 0

                                            For i1 = 0 To m_DT1.Rows.Count - 1
                                                ' Uses the same applicability rule as the occupancy
                                                ' table. The per-day amounts of all matching rows
                                                ' add up for the night.
                                                If (iStayCount <= m_DT1.Rows(i1)(ResolveName(15624)) Or m_DT1.Rows(i1)(ResolveName(15628)) = 0) And Not dicTaxHistoryData.ContainsKey(CInt(m_DT1.Rows(i1)(ResolveName(15632)))) Then
                                                    dbSalesRate = dbSalesRate + m_DT1.Rows(i1)(ResolveName(15636))
                                                Else
                                                    sStayExemptDates = RegionalFormats.FormatDisplayDate(CStr(dtFromTaxDate), False)
                                                End If
                                            Next
                                        End With
                                    ElseIf (GlobalState.OccTaxPerDayExemptDays = 0 Or iStayCount <= GlobalState.OccTaxPerDayExemptDays) And Not dicTaxHistoryData.ContainsKey(-2) Then
                                        ' Flat sales rates follow the same rule, with
                                        ' OccTaxPerDayExemptDays as the night limit and key -2 as the
                                        ' exclusion.
                                        If m_SalesFlatTax.ContainsKey(CInt(RegionalFormats.FormatDisplayDate(CStr(dtFromTaxDate), False))) Then
                                            dbSalesRate += CDbl(m_SalesFlatTax(CInt(RegionalFormats.FormatDisplayDate(CStr(dtFromTaxDate), False))))
                                        ElseIf m_SalesFlatTax.ContainsKey(CInt(RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate.AddDays(1)), False))) Then
                                            dbSalesRate += CDbl(m_SalesFlatTax(CInt(RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate.AddDays(1)), False))))
                                        Else
                                            dbSalesRate += CDbl(m_SalesFlatTax(CInt(RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False))))
                                        End If
                                    Else
                                        sStayExemptDates = RegionalFormats.FormatDisplayDate(CStr(dtFromTaxDate), False)
                                    End If

                                    'sales tax on occ tax
                                    Dim m_DT2 As New DataTable

                                    ' Sales-on-occupancy uses a third set of HasReservationRecords
                                    ' arguments and the per-stay rate table.
                                    If GlobalState.HasReservationRecords(dtFromTaxDate, 1, 1, 2, 0) Then
                                        tmpdt = dtFromTaxDate
                                        blNewStay = True
                                    Else
                                        tmpdt = GlobalState.GetScalarDate(dtFromTaxDate)

                                        If GlobalState.HasReservationRecords(tmpdt, 1, 1, 2, 0) Then
                                            blNewStay = True
                                        Else
                                            blNewStay = False
                                        End If
                                    End If

                                    If blNewStay Then

                                        m_DT2.Clear()

                                        sql = ResolveName(15640)

                                        With myExTmt1
                                            .Connection = GlobalState.DatabaseConnection
                                            .CommandType = CommandType.Text
                                            .CommandText = sql

                                            .Parameters.Clear()
                                            .Parameters.AddWithValue(ResolveName(15644), RegionalFormats.FormatDisplayDate(CStr(tmpdt), False))
                                            .Parameters.AddWithValue(ResolveName(15648), gEnumTaxType.OccupancyTax)
                                            .Parameters.AddWithValue(ResolveName(15652), gEnumTaxPercentageOrCurrency.IsCurrency)
                                            .Parameters.AddWithValue(ResolveName(15656), gEnumTaxFrequency.TaxPerStay)

                                            GlobalState.DatabaseAdapter = New SqlDataAdapter(myExTmt1)
                                            GlobalState.DatabaseAdapter.Fill(m_DT2)

                                            i1 = 0

                                            ' iLastRID changes only after the whole row, so this
                                            ' test is true on every night of a stay's first row.
                                            ' The amount is still counted once, through the
                                            ' iStayCount = 1 test further down.
                                            If iLoopRID <> iLastRID Then
                                                For i1 = 0 To m_DT2.Rows.Count - 1
                                                    If (iStayCount <= m_DT2.Rows(i1)(ResolveName(15660)) Or m_DT2.Rows(i1)(ResolveName(15664)) = 0) And Not dicTaxHistoryData.ContainsKey(CInt(m_DT2.Rows(i1)(ResolveName(15668)))) Then
                                                        dbSalesOnOccRate = dbSalesOnOccRate + m_DT2.Rows(i1)(ResolveName(15672))
                                                    Else
                                                        sStayExemptDates = RegionalFormats.FormatDisplayDate(CStr(dtFromTaxDate), False)
                                                    End If
                                                Next
                                            Else
                                                dbSalesOnOccRate = 0
                                            End If
                                        End With
                                    ElseIf iLoopRID <> iLastRID Then
                                        If Not dicTaxHistoryData.ContainsKey(-3) Then
                                            If m_SalesTaxOnOccTax.ContainsKey(CInt(RegionalFormats.FormatDisplayDate(CStr(dtFromTaxDate), False))) Then
                                                dbSalesOnOccRate += CDbl(m_SalesTaxOnOccTax(CInt(RegionalFormats.FormatDisplayDate(CStr(dtFromTaxDate), False))))
                                            ElseIf m_SalesTaxOnOccTax.ContainsKey(CInt(RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate.AddDays(1)), False))) Then
                                                dbSalesOnOccRate += CDbl(m_SalesTaxOnOccTax(CInt(RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate.AddDays(1)), False))))
                                            Else
                                                dbSalesOnOccRate += CDbl(m_SalesTaxOnOccTax(CInt(RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False))))
                                            End If
                                        End If
                                    Else
                                        dbSalesOnOccRate = 0
                                    End If

                                    ' Because each night is rounded separately, the split can
                                    ' drift from the whole-stay figure. Example, if DecimalFormat
                                    ' rounds to two places: 100 over 3 nights at 10 percent
                                    ' accumulates 3.33, 6.66 and 9.99 rather than 10.00.
                                    dbOccTaxRate = Format(dbStayTotal / iDayCount * dbOccRate / 100, GlobalState.DecimalFormat)
                                    dbOccTaxTotal += dbStayTotal / iDayCount + dbOccTaxRate
                                    ' With a table-derived rate dbOccRate is 0, so this step only
                                    ' rounds what the table loop already added to dbOccFTax.
                                    dbOccFTax = Format(dbOccFTax + dbStayTotal / iDayCount * dbOccRate / 100, GlobalState.DecimalFormat)
                                    ' Per-day sales amounts add up night by night: 2 per night
                                    ' over 3 nights gives 6, the same as the whole-row formula.
                                    dbSalesTax = Format(dbSalesTax + dbSalesRate, GlobalState.DecimalFormat)

                                    ' The per-stay amount is added only on a stay's first night.
                                    ' Example: a per-stay rate of 4 on a 3-night first row adds 4
                                    ' once, not 12. A second row of the same stay starts at
                                    ' iStayCount 4 and adds nothing.
                                    If iStayCount = 1 And dbSalesOnOccRate > 0 Then
                                        dbSalesOnOccTax = Format(dbSalesOnOccTax + dbSalesOnOccRate, GlobalState.DecimalFormat)
                                    ElseIf iDayCount = 1 Then
                                        dbSalesOnOccRate = 0
                                    End If

                                    ' A night counts toward the average when either an in-memory
                                    ' or a table rate applied. Only dbOccRate is added here,
                                    ' because table rates were already added to the sum in the
                                    ' table loop. In the 5 + 3 example, three nights give a sum of
                                    ' 24 and a count of 3.
                                    If dbOccRate > 0 Or dbTaxRate > 0 Then
                                        dbOccTaxRateSum = dbOccTaxRateSum + dbOccRate
                                        diCnt = diCnt + 1
                                    End If

                                    ' sStayExemptDates is reset per row, not per night, so a
                                    ' marker set on one night stays on later nights until another
                                    ' exemption replaces it. Example: if only night 2 of 3 is
                                    ' exempt, the markers are empty, night 2, night 2.
                                    tmpSDic.Add(CInt(RegionalFormats.FormatDisplayDate(CStr(dtFromTaxDate), False)), sStayExemptDates)

                                    ' The counter continues across rows of the same stay, and both
                                    ' the night limits and the per-stay rule compare against it.
                                    iStayCount = iStayCount + 1

                                    ' The date advances one day per night, so dtFromTaxDate ends
                                    ' one day past the row's last night.
                                    dtFromTaxDate = DateAdd(DateInterval.Day, 1, dtFromTaxDate)

                                Next
                            End If

                        Else

                            ' General per-night path, taken when the row is one day long,
                            ' CanBookDateRange returns True, or a night limit can be reached. It
                            ' repeats the steps of the branch above, with the same rate-table and
                            ' fallback rules.
                            If iLoopRID <> iLastRID Then
                                iStayCount = 1
                            End If

                            For iDay = 1 To iDayCount
                                dbOccTaxRate = 0
                                dbOccRate = 0
                                dbTaxRate = 0
                                dbSalesRate = 0
                                dbSalesOnOccRate = 0

                                ' Uses the same date retry as above: the night's own date first,
                                ' then the date from GetScalarDate.
                                If GlobalState.HasReservationRecords(dtFromTaxDate, 1, 0, 0, 0) Then
                                    tmpdt = dtFromTaxDate
                                    blNewStay = True
                                Else
                                    tmpdt = GlobalState.GetScalarDate(dtFromTaxDate)

                                    If GlobalState.HasReservationRecords(tmpdt, 1, 0, 0, 0) Then
                                        blNewStay = True
                                    Else
                                        blNewStay = False
                                    End If
                                End If

                                If blNewStay Then

                                    m_DT.Clear()
                                    sql = ResolveName(15676)
                                    With myExTmt1
                                        .Connection = GlobalState.DatabaseConnection
                                        .CommandType = CommandType.Text
                                        .CommandText = sql

                                        .Parameters.Clear()
                                        .Parameters.AddWithValue(ResolveName(15680), RegionalFormats.FormatDisplayDate(CStr(tmpdt), False))
                                        .Parameters.AddWithValue(ResolveName(15684), gEnumTaxType.OccupancyTax)
                                        .Parameters.AddWithValue(ResolveName(15688), gEnumTaxPercentageOrCurrency.IsPercentage)
                                        .Parameters.AddWithValue(ResolveName(15692), gEnumTaxFrequency.NoFrequency)

                                        GlobalState.DatabaseAdapter = New SqlDataAdapter(myExTmt1)
                                        GlobalState.DatabaseAdapter.Fill(m_DT)

                                        ' Each applicable table rate adds its share of the night's
                                        ' total to dbOccFTax, so several matching rows add up. A
                                        ' non-matching row marks the night exempt even when
                                        ' another row applied.
                                        For i1 = 0 To m_DT.Rows.Count - 1
                                            If (iStayCount <= m_DT.Rows(i1)(ResolveName(15696)) Or m_DT.Rows(i1)(ResolveName(15700)) = 0) And Not dicTaxHistoryData.ContainsKey(CInt(m_DT.Rows(i1)(ResolveName(15704)))) Then
                                                dbTaxRate = m_DT.Rows(i1)(ResolveName(15708))
                                                dbOccFTax += dbStayTotal / iDayCount * dbTaxRate / 100
                                                dbOccTaxRateSum += dbTaxRate
                                            Else
                                                sStayExemptDates = RegionalFormats.FormatDisplayDate(CStr(dtFromTaxDate), False)
                                            End If
                                        Next
                                    End With
                                ElseIf (GlobalState.OccTaxExemptDays = 0 Or iStayCount <= GlobalState.OccTaxExemptDays) And Not dicTaxHistoryData.ContainsKey(-1) Then

                                    If GlobalState.OccTaxExemptDays = 0 Or iStayCount <= GlobalState.OccTaxExemptDays Then

                                        If m_OccFlatTax.ContainsKey(CInt(RegionalFormats.FormatDisplayDate(CStr(dtFromTaxDate), False))) Then
                                            dbOccRate = CDbl(m_OccFlatTax(CInt(RegionalFormats.FormatDisplayDate(CStr(dtFromTaxDate), False))))
                                        ElseIf m_OccFlatTax.ContainsKey(CInt(RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate.AddDays(1)), False))) Then
                                            dbOccRate = CDbl(m_OccFlatTax(CInt(RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate.AddDays(1)), False))))
                                        Else
                                            dbOccRate = CDbl(m_OccFlatTax(CInt(RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False))))
                                        End If
                                    Else
                                        sStayExemptDates = RegionalFormats.FormatDisplayDate(CStr(dtFromTaxDate), False)
                                    End If
                                Else
                                    sStayExemptDates = RegionalFormats.FormatDisplayDate(CStr(dtFromTaxDate), False)
                                End If


                                'flat sales tax
                                Dim m_DT1 As New DataTable

                                If GlobalState.HasReservationRecords(dtFromTaxDate, 1, 1, 1, 0) Then
                                    tmpdt = dtFromTaxDate
                                    blNewStay = True
                                Else
                                    tmpdt = GlobalState.GetScalarDate(dtFromTaxDate)

                                    If GlobalState.HasReservationRecords(tmpdt, 1, 1, 1, 0) Then
                                        blNewStay = True
                                    Else
                                        blNewStay = False
                                    End If
                                End If

                                If blNewStay Then

                                    m_DT1.Clear()
                                    sql = ResolveName(15712)
                                    With myExTmt1
                                        .Connection = GlobalState.DatabaseConnection
                                        .CommandType = CommandType.Text
                                        .CommandText = sql

                                        .Parameters.Clear()
                                        .Parameters.AddWithValue(ResolveName(15716), RegionalFormats.FormatDisplayDate(CStr(tmpdt), False))
                                        .Parameters.AddWithValue(ResolveName(15720), gEnumTaxType.OccupancyTax)
                                        .Parameters.AddWithValue(ResolveName(15724), gEnumTaxPercentageOrCurrency.IsCurrency)
                                        .Parameters.AddWithValue(ResolveName(15728), gEnumTaxFrequency.TaxPerDay)

                                        GlobalState.DatabaseAdapter = New SqlDataAdapter(myExTmt1)
                                        GlobalState.DatabaseAdapter.Fill(m_DT1)

                                        i1 = 0
                                        For i1 = 0 To m_DT1.Rows.Count - 1
                                            If (iStayCount <= m_DT1.Rows(i1)(ResolveName(15732)) Or m_DT1.Rows(i1)(ResolveName(15736)) = 0) And Not dicTaxHistoryData.ContainsKey(CInt(m_DT1.Rows(i1)(ResolveName(15740)))) Then
                                                dbSalesRate = dbSalesRate + m_DT1.Rows(i1)(ResolveName(15744))
                                            Else
                                                sStayExemptDates = RegionalFormats.FormatDisplayDate(CStr(dtFromTaxDate), False)
                                            End If
                                        Next
                                    End With
                                ElseIf (GlobalState.OccTaxPerDayExemptDays = 0 Or iStayCount <= GlobalState.OccTaxPerDayExemptDays) And Not dicTaxHistoryData.ContainsKey(-2) Then

                                    ' dbSalesRate was reset to 0 for this night, so assigning here
                                    ' gives the same value as the += form in the branch above.
                                    If m_SalesFlatTax.ContainsKey(CInt(RegionalFormats.FormatDisplayDate(CStr(dtFromTaxDate), False))) Then
                                        dbSalesRate = CDbl(m_SalesFlatTax(CInt(RegionalFormats.FormatDisplayDate(CStr(dtFromTaxDate), False))))
                                    ElseIf m_SalesFlatTax.ContainsKey(CInt(RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate.AddDays(1)), False))) Then
                                        dbSalesRate = CDbl(m_SalesFlatTax(CInt(RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate.AddDays(1)), False))))
                                    Else
                                        dbSalesRate = CDbl(m_SalesFlatTax(CInt(RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False))))
                                    End If
                                Else
                                    sStayExemptDates = RegionalFormats.FormatDisplayDate(CStr(dtFromTaxDate), False)
                                End If


                                'sales tax on occ tax
                                Dim m_DT2 As New DataTable

                                If GlobalState.HasReservationRecords(dtFromTaxDate, 1, 1, 2, 0) Then
                                    tmpdt = dtFromTaxDate
                                    blNewStay = True
                                Else
                                    tmpdt = GlobalState.GetScalarDate(dtFromTaxDate)

                                    If GlobalState.HasReservationRecords(tmpdt, 1, 1, 2, 0) Then
                                        blNewStay = True
                                    Else
                                        blNewStay = False
                                    End If
                                End If

                                If blNewStay Then

                                    m_DT2.Clear()
                                    sql = ResolveName(15748)
                                    With myExTmt1
                                        .Connection = GlobalState.DatabaseConnection
                                        .CommandType = CommandType.Text
                                        .CommandText = sql

                                        .Parameters.Clear()
                                        .Parameters.AddWithValue(ResolveName(15752), RegionalFormats.FormatDisplayDate(CStr(tmpdt), False))
                                        .Parameters.AddWithValue(ResolveName(15756), gEnumTaxType.OccupancyTax)
                                        .Parameters.AddWithValue(ResolveName(15760), gEnumTaxPercentageOrCurrency.IsCurrency)
                                        .Parameters.AddWithValue(ResolveName(15764), gEnumTaxFrequency.TaxPerStay)

                                        GlobalState.DatabaseAdapter = New SqlDataAdapter(myExTmt1)
                                        GlobalState.DatabaseAdapter.Fill(m_DT2)

                                        i1 = 0

                                        If iLoopRID <> iLastRID Then
                                            For i1 = 0 To m_DT2.Rows.Count - 1
                                                If (iStayCount <= m_DT2.Rows(i1)(ResolveName(15768)) Or m_DT2.Rows(i1)(ResolveName(15772)) = 0) And Not dicTaxHistoryData.ContainsKey(CInt(m_DT2.Rows(i1)(ResolveName(15776)))) Then
                                                    dbSalesOnOccRate = dbSalesOnOccRate + m_DT2.Rows(i1)(ResolveName(15780))
                                                Else
                                                    sStayExemptDates = RegionalFormats.FormatDisplayDate(CStr(dtFromTaxDate), False)
                                                End If
                                            Next
                                        Else
                                            dbSalesOnOccRate = 0
                                        End If
                                    End With
                                ElseIf iLoopRID <> iLastRID Then

                                    If Not dicTaxHistoryData.ContainsKey(-3) Then

                                        If m_SalesTaxOnOccTax.ContainsKey(CInt(RegionalFormats.FormatDisplayDate(CStr(dtFromTaxDate), False))) Then
                                            dbSalesOnOccRate = CDbl(m_SalesTaxOnOccTax(CInt(RegionalFormats.FormatDisplayDate(CStr(dtFromTaxDate), False))))
                                        ElseIf m_SalesTaxOnOccTax.ContainsKey(CInt(RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate.AddDays(1)), False))) Then
                                            dbSalesOnOccRate = CDbl(m_SalesTaxOnOccTax(CInt(RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate.AddDays(1)), False))))
                                        Else
                                            dbSalesOnOccRate = CDbl(m_SalesTaxOnOccTax(CInt(RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False))))
                                        End If
                                    End If
                                Else
                                    dbSalesOnOccRate = 0
                                End If

                                dbOccTaxRate = Format(dbStayTotal / iDayCount * dbOccRate / 100, GlobalState.DecimalFormat)
                                dbOccTaxTotal += dbStayTotal / iDayCount + dbOccTaxRate
                                dbOccFTax = Format(dbOccFTax + dbStayTotal / iDayCount * dbOccRate / 100, GlobalState.DecimalFormat)
                                dbSalesTax = Format(dbSalesTax + dbSalesRate, GlobalState.DecimalFormat)

                                If iStayCount = 1 And dbSalesOnOccRate > 0 Then
                                    dbSalesOnOccTax = Format(dbSalesOnOccTax + dbSalesOnOccRate, GlobalState.DecimalFormat)
                                ElseIf iDayCount = 1 Then
                                    dbSalesOnOccTax = 0
                                End If

                                If dbOccRate > 0 Or dbTaxRate > 0 Then
                                    dbOccTaxRateSum = dbOccTaxRateSum + dbOccRate
                                    diCnt = diCnt + 1
                                End If

                                tmpSDic.Add(CInt(RegionalFormats.FormatDisplayDate(CStr(dtFromTaxDate), False)), sStayExemptDates)

                                iStayCount = iStayCount + 1

                                dtFromTaxDate = DateAdd(DateInterval.Day, 1, dtFromTaxDate)
                            Next
                        End If


                        ' Recorded only after the row is fully processed. That is why every night
                        ' of a stay's first row still sees a new ID.
                        iLastRID = iLoopRID

                        ' Stores the average occupancy rate over the nights that had one, rounded.
                        ' Example: a sum of 24 over 3 counted nights gives 8. With no counted
                        ' nights, the sum is stored unchanged.
                        If diCnt > 0 Then
                            dbOccTaxRateSum = Format(dbOccTaxRateSum / diCnt, GlobalState.DecimalFormat)
                        End If

                        If i = 0 Then
                            sql = ResolveName(15784)
                        ElseIf i = 1 Then
                            sql = ResolveName(15788)
                        ElseIf i = 2 Then
                            sql = ResolveName(15792)
                        End If

                        With myInsCmd
                            .Connection = GlobalState.DatabaseConnection
                            .CommandType = CommandType.Text
                            .CommandText = sql

                            .Parameters.Clear()

                            ' The status comes from the marker of the row's own date, read from a
                            ' separate column. If that date is not among the nights walked, the
                            ' indexer throws and the calculation ends with False.
                            dtRowDate = CDate(taxDataRdr(ResolveName(15796)))

                            ' No marker means Taxed. A marker equal to the formatted value of
                            ' another column of the row means TaxExempt when all three amounts are
                            ' 0, and PartialTaxExempt otherwise. Any other marker means
                            ' PartialTaxExempt. Example: amounts of 0, 2.5 and 0 with a matching
                            ' marker give PartialTaxExempt.
                            If tmpSDic(CInt(RegionalFormats.FormatDisplayDate(CStr(dtRowDate), False))) <> "" Then
                                If tmpSDic(CInt(RegionalFormats.FormatDisplayDate(CStr(dtRowDate), False))) = RegionalFormats.FormatDisplayDate(CStr(taxDataRdr(ResolveName(15800))), False) Then
                                    If dbOccFTax + dbSalesTax + dbSalesOnOccTax = 0 Then
                                        .Parameters.AddWithValue(ResolveName(15804), gEnumTaxInfo.TaxExempt)
                                    Else
                                        .Parameters.AddWithValue(ResolveName(15808), gEnumTaxInfo.PartialTaxExempt)
                                    End If
                                Else
                                    .Parameters.AddWithValue(ResolveName(15812), gEnumTaxInfo.PartialTaxExempt)
                                End If
                            Else
                                .Parameters.AddWithValue(ResolveName(15816), gEnumTaxInfo.Taxed)
                            End If

                            .Parameters.AddWithValue(ResolveName(15820), dbOccFTax)
                            .Parameters.AddWithValue(ResolveName(15824), dbOccTaxRateSum)
                            .Parameters.AddWithValue(ResolveName(15828), dbSalesTax)
                            .Parameters.AddWithValue(ResolveName(15832), dbSalesOnOccTax)
                            .Parameters.AddWithValue(ResolveName(15836), iTaxSchedID)
                            ' Stores the marker itself, or DBNull when the night was taxed.
                            .Parameters.AddWithValue(ResolveName(15840), IIf(Not tmpSDic(CInt(RegionalFormats.FormatDisplayDate(CStr(dtRowDate), False))) = "", tmpSDic(CInt(RegionalFormats.FormatDisplayDate(CStr(dtRowDate), False))), System.DBNull.Value))
                            dtRowDate = dtRowDate.AddDays(1)
                            .ExecuteNonQuery()

                        End With

                    End While

                End If

                ' Closed before DeleteTaxWorkData uses the connection for this kind.
                taxDataRdr.Close()

                ' A failed delete stops the loop, so later kinds are not processed and the method
                ' returns False.
                If Not DeleteTaxWorkData(i) Then
                    CalculateTaxBreakdown = False
                    Exit Function
                End If
            Next

            CalculateTaxBreakdown = True

        Catch ex1 As SqlException
            GlobalState.LogError(ToString() & ResolveName(15844) & MethodBase.GetCurrentMethod.Name.ToString, ex1.Message, "")
            CalculateTaxBreakdown = False
        Catch ex As Exception
            GlobalState.LogError(ToString() & ResolveName(15848) & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
            CalculateTaxBreakdown = False

        Finally
            ' Closing again in Finally covers exits through an exception while rows were still
            ' being read.
            If Not taxDataRdr Is Nothing Then
                taxDataRdr.Close()
            End If
            If Not workDataRdr Is Nothing Then
                workDataRdr.Close()
            End If

            myExTmt.Parameters.Clear()
            myExTmt = Nothing
            myInsCmd.Parameters.Clear()
            myInsCmd = Nothing
            myExTmt1.Parameters.Clear()
            myExTmt1 = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Builds the statement by appending iTaxID as text; being an Integer, it adds only digits and
    ''' possibly a minus sign. Returns True when DataAccess.ExecuteNonQuery does not throw. Only
    ''' SqlException is caught; any other exception reaches the caller.
    ''' </summary>
    Public Function LogTaxEvent(ByVal iTaxID As Integer) As Boolean

        Dim mySQL As String = ""

        Try
            mySQL = ResolveName(15852) & iTaxID & ""
            DataAccess.ExecuteNonQuery(mySQL)

            LogTaxEvent = True
        Catch ex1 As SqlException
            GlobalState.LogError(ToString() & ResolveName(15856) & MethodBase.GetCurrentMethod.Name.ToString, ex1.Message, "")
            LogTaxEvent = False
        End Try

    End Function

    ''' <summary>
    ''' Runs a stored procedure for one tax kind, the same 0, 1 or 2 that CalculateTaxBreakdown
    ''' loops over. Returns True only for a zero output code; a nonzero code is logged with its
    ''' value.
    ''' </summary>
    Private Function DeleteTaxWorkData(ByVal iTIID As Integer) As Boolean

        Dim m_Cmd1 As SqlCommand = New SqlCommand

        Try
            With m_Cmd1
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.StoredProcedure
                .CommandText = ResolveName(15860)

                .Parameters.Clear()

                .Parameters.AddWithValue(ResolveName(15864), iTIID)
                .Parameters.AddWithValue(ResolveName(15868), 0).Direction = ParameterDirection.Output

                .ExecuteNonQuery()

                If .Parameters(ResolveName(15872)).Value <> 0 Then
                    GlobalState.LogError(Err.Source, ResolveName(15876) & .Parameters(ResolveName(15880)).Value, "")
                    DeleteTaxWorkData = False
                    Exit Function
                End If
            End With

            DeleteTaxWorkData = True

        Catch ex1 As SqlException
            GlobalState.LogError(ToString() & ResolveName(15884) & MethodBase.GetCurrentMethod.Name.ToString, ex1.Message, "")
            DeleteTaxWorkData = False
        Catch ex As Exception
            GlobalState.LogError(ToString() & ResolveName(15888) & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
            DeleteTaxWorkData = False
        Finally
            m_Cmd1.Parameters.Clear()
            m_Cmd1 = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns True only for GlobalState.StartDate, and only when the second query for the
    ''' following date returns rows while the first returns none. Any other date returns False
    ''' without touching the database. Errors are logged and give the function's default of False.
    ''' </summary>
    Private Function IsSplitStay(ByVal dtDate As Date) As Boolean

        Dim blMatch As Boolean
        Dim bt As Boolean
        Dim sql As String = ""
        Dim m_DT1 As New DataTable
        Dim m_DT2 As New DataTable
        Dim i, i1 As Integer

        Try
            bt = False

            If dtDate <> GlobalState.StartDate Then
                IsSplitStay = bt
                Exit Function
            End If

            sql = ResolveName(15892)

            GlobalState.DatabaseAdapter = New SqlDataAdapter
            GlobalState.DatabaseAdapter.SelectCommand = New SqlCommand(sql, GlobalState.DatabaseConnection)

            With GlobalState.DatabaseAdapter.SelectCommand.Parameters
                .Clear()
                ' DateAdd receives its interval as a string, so the following date depends on that
                ' interval text. The result is passed as FormatDisplayDate text.
                .AddWithValue(ResolveName(15896), RegionalFormats.FormatDisplayDate(CStr(DateAdd(ResolveName(15900), 1, dtDate)), False))
            End With

            GlobalState.DatabaseAdapter.Fill(m_DT1)
            ' The shared adapter is disposed after each fill, and GlobalState.DatabaseAdapter is
            ' replaced with a new one before the next query.
            GlobalState.DatabaseAdapter.Dispose()

            ' Any row in the first result ends the check with False.
            If m_DT1.Rows.Count > 0 Then
                IsSplitStay = bt
                Exit Function
            End If

            sql = ResolveName(15904)

            GlobalState.DatabaseAdapter = New SqlDataAdapter
            GlobalState.DatabaseAdapter.SelectCommand = New SqlCommand(sql, GlobalState.DatabaseConnection)

            With GlobalState.DatabaseAdapter.SelectCommand.Parameters
                .Clear()
                .AddWithValue(ResolveName(15908), RegionalFormats.FormatDisplayDate(CStr(DateAdd(ResolveName(15912), 1, dtDate)), False))
            End With

            GlobalState.DatabaseAdapter.Fill(m_DT2)
            GlobalState.DatabaseAdapter.Dispose()

            ' m_DT1 is known to be empty at this point, so the counts differ exactly when m_DT2
            ' has rows, and that alone decides the result.
            If m_DT1.Rows.Count <> m_DT2.Rows.Count Then
                bt = True
            ElseIf m_DT2.Rows.Count > 0 Then

                For i = 0 To m_DT2.Rows.Count - 1
                    blMatch = True
                    For i1 = 0 To m_DT1.Rows.Count - 1
                        If m_DT2.Rows(i)(ResolveName(15916)) = m_DT1.Rows(i1)(ResolveName(15920)) And m_DT2.Rows(i)(ResolveName(15924)) = m_DT1.Rows(i1)(ResolveName(15928)) And Val(m_DT2.Rows(i)(ResolveName(15932))) = Val(m_DT1.Rows(i1)(ResolveName(15936))) And m_DT2.Rows(i)(ResolveName(15940)) = m_DT1.Rows(i1)(ResolveName(15944)) And m_DT2.Rows(i)(ResolveName(15948)) = m_DT1.Rows(i1)(ResolveName(15952)) Then
                            blMatch = False
                            Exit For
                        End If
                    Next

                    If blMatch Then
                        bt = True
                        Exit For
                    End If
                Next
            End If

            IsSplitStay = bt

        Catch ex As Exception
            GlobalState.LogError(ToString() & ResolveName(15956) & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try

    End Function

    ''' <summary>
    ''' Reads one rate into dbRate, using one of four queries chosen by blCurrentDate and blFlatTax,
    ''' and adds a date filter when dtTaxDate is given. Returns True with dbRate set from the first
    ''' row. With no row it returns False, the function's default, and leaves dbRate as passed in.
    ''' Errors are logged and return False.
    ''' </summary>
    Public Function TryLoadTaxRate(ByVal blCurrentDate As Boolean, ByVal iTaxType As Integer, ByVal iPercentageOrCurrency As Integer, ByVal iTaxFrequency As Integer, ByRef dbRate As Double, Optional ByVal dtTaxDate As Date = #12:00:00 AM#, Optional ByVal blFlatTax As Boolean = False) As Boolean

        Dim sql As String = ""
        Dim m_Cmd1 As SqlCommand = New SqlCommand
        Dim dr1 As SqlDataReader = Nothing

        Try
            If blCurrentDate Then
                If Not blFlatTax Then
                    sql = ResolveName(15960)
                Else
                    sql = ResolveName(15964)
                End If
            ElseIf Not blFlatTax Then
                sql = ResolveName(15968)
            Else
                sql = ResolveName(15972)
            End If

            ' The clause appended here and the date parameter below sit under the same test, so
            ' the query text and the parameter list stay in step.
            If dtTaxDate <> #12:00:00 AM# Then
                sql = sql & ResolveName(15976)
            End If

            With m_Cmd1
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text
                .CommandText = sql

                .Parameters.Clear()
                .Parameters.AddWithValue(ResolveName(15980), iTaxType)
                .Parameters.AddWithValue(ResolveName(15984), iPercentageOrCurrency)
                .Parameters.AddWithValue(ResolveName(15988), iTaxFrequency)

                If dtTaxDate <> #12:00:00 AM# Then
                    .Parameters.AddWithValue(ResolveName(15992), RegionalFormats.FormatDisplayDate(CStr(dtTaxDate), False))
                End If

                dr1 = .ExecuteReader

                If dr1.HasRows Then
                    dr1.Read()
                    ' Val gives 0 for non-numeric text, so a found row can still return True with
                    ' a rate of 0.
                    dbRate = Val(dr1(ResolveName(15996)))
                    TryLoadTaxRate = True
                End If
            End With

            TryLoadTaxRate = TryLoadTaxRate

        Catch ex1 As SqlException
            GlobalState.LogError(ToString() & ResolveName(16000) & MethodBase.GetCurrentMethod.Name.ToString, ex1.Message, "")
            TryLoadTaxRate = False
        Catch ex As Exception
            GlobalState.LogError(ToString() & ResolveName(16004) & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
            TryLoadTaxRate = False

        Finally
            If Not dr1 Is Nothing Then
                dr1.Close()
            End If
            m_Cmd1.Parameters.Clear()
            m_Cmd1 = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Collects the history entries for one work row ID and tax kind into a dictionary of integer
    ''' keys and text values. Kinds 0, 1 and 2 each add their own query suffix; any other kind runs
    ''' the base query alone. A repeated key makes Add throw, which is logged and returns Nothing.
    ''' The method uses, and afterwards closes, the shared GlobalState.DatabaseCommand and
    ''' DatabaseReader.
    ''' </summary>
    Private Function GetTaxHistory(ByVal iTaxID As Integer, ByVal iTaxKind As Integer) As Dictionary(Of Integer, String)

        Dim sql As String = ""
        Dim sql1 As String = ""

        Try
            Select Case iTaxKind
                Case 0
                    sql1 = ResolveName(16008)
                Case 1
                    sql1 = ResolveName(16012)
                Case 2
                    sql1 = ResolveName(16016)
            End Select

            Dim dic As New Dictionary(Of Integer, String)
            dic.Clear()

            sql = ResolveName(16020)
            sql = sql & sql1

            With GlobalState.DatabaseCommand
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text
                .CommandText = sql

                .Parameters.Clear()
                .Parameters.AddWithValue(ResolveName(16024), iTaxID)

                GlobalState.DatabaseReader = .ExecuteReader

                If GlobalState.DatabaseReader.HasRows Then
                    While GlobalState.DatabaseReader.Read
                        ' Keys are converted with CInt and values with CStr. A null in the value
                        ' column makes CStr throw, and the whole history becomes Nothing.
                        dic.Add(CInt(GlobalState.DatabaseReader(ResolveName(16028))), CStr(GlobalState.DatabaseReader(ResolveName(16032))))
                    End While
                End If
            End With

            GetTaxHistory = dic

        Catch ex As Exception
            GlobalState.LogError(ResolveName(16036) & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
            GetTaxHistory = Nothing
        Finally
            GlobalState.DatabaseReader.Close()
        End Try


    End Function

    ''' <summary>
    ''' Fills m_OccFlatTax, m_SalesFlatTax and m_SalesTaxOnOccTax for one tax kind. Errors are logged
    ''' and then passed on to the caller.
    ''' </summary>
    Private Sub LoadTaxTableRates(ByVal iTaxKind As Integer)

        Dim dtTWTax As Date
        Dim sql As String = ""
        Dim m_Cmd As SqlCommand = New SqlCommand
        Dim dr As SqlDataReader = Nothing

        Try
            Dim sStr As String

            ' dtTWTax comes from a scalar query and bounds the rate query for kinds 0 and 1.
            sql = ResolveName(16040)
            dtTWTax = CDate(DataAccess.GetStringValue(sql))

            sql = ResolveName(16044)

            ' For kinds 0 and 1, a second date is read and compared with dtTWTax as formatted text
            ' rather than as Date values, so the order follows the text FormatDisplayDate
            ' produces. The comparison picks one of two filters built with the dates inserted as
            ' literals. A null date picks a third filter, and no row leaves the base query
            ' unfiltered.
            If iTaxKind = 0 Then

                sStr = ResolveName(16048)

                With m_Cmd
                    .Parameters.Clear()
                    .Connection = GlobalState.DatabaseConnection

                    .CommandType = CommandType.Text
                    .CommandText = sStr

                    dr = .ExecuteReader
                End With

                If dr.HasRows Then
                    dr.Read()

                    If Not IsDBNull(dr(ResolveName(16052))) Then
                        If RegionalFormats.FormatDisplayDate(CStr(CDate(dr(ResolveName(16056)))), False) >= RegionalFormats.FormatDisplayDate(CStr(dtTWTax), False) Then
                            sql = sql & ResolveName(16060) & RegionalFormats.FormatDisplayDate(CStr(dtTWTax), False) & ResolveName(16064)
                        Else
                            sql = sql & ResolveName(16068) & RegionalFormats.FormatDisplayDate(CStr(CDate(dr(ResolveName(16072)))), False) & ResolveName(16076) & RegionalFormats.FormatDisplayDate(CStr(dtTWTax), False) & ResolveName(16080)
                        End If
                    Else
                        sql = sql & ResolveName(16084)
                    End If
                End If
                dr.Close()
                ' Set to Nothing after its reader is closed; the final query uses the shared
                ' GlobalState.DatabaseCommand instead.
                m_Cmd = Nothing

            ElseIf iTaxKind = 1 Then
                sStr = ResolveName(16088)
                With m_Cmd
                    .Parameters.Clear()
                    .Connection = GlobalState.DatabaseConnection

                    .CommandType = CommandType.Text
                    .CommandText = sStr

                    dr = .ExecuteReader
                End With

                If dr.HasRows Then
                    dr.Read()

                    If Not IsDBNull(dr(ResolveName(16092))) Then
                        If RegionalFormats.FormatDisplayDate(CStr(CDate(dr(ResolveName(16096)))), False) >= RegionalFormats.FormatDisplayDate(CStr(dtTWTax), False) Then
                            sql = sql & ResolveName(16100) & RegionalFormats.FormatDisplayDate(CStr(dtTWTax), False) & ResolveName(16104)
                        Else
                            sql = sql & ResolveName(16108) & RegionalFormats.FormatDisplayDate(CStr(CDate(dr(ResolveName(16112)))), False) & ResolveName(16116) & RegionalFormats.FormatDisplayDate(CStr(dtTWTax), False) & ResolveName(16120)
                        End If
                    Else
                        sql = sql & ResolveName(16124)
                    End If
                End If
                dr.Close()
                m_Cmd = Nothing

            ElseIf iTaxKind = 2 Then
                ' Kind 2 always uses one fixed filter. Any kind other than 0, 1 and 2 runs the
                ' base query.
                sql = sql & ResolveName(16128)
            End If

            With GlobalState.DatabaseCommand
                .Connection = GlobalState.DatabaseConnection

                .CommandType = CommandType.Text
                .CommandText = sql

                .Parameters.Clear()

                GlobalState.DatabaseReader = .ExecuteReader

                ' The dictionaries are cleared only when rows come back, so an empty result leaves
                ' the previous contents in place. A date key that appears twice makes Add throw;
                ' the error is logged and rethrown to CalculateTaxBreakdown.
                If GlobalState.DatabaseReader.HasRows Then
                    m_OccFlatTax.Clear()
                    m_SalesFlatTax.Clear()
                    m_SalesTaxOnOccTax.Clear()
                    While GlobalState.DatabaseReader.Read
                        m_OccFlatTax.Add(CInt(GlobalState.DatabaseReader(ResolveName(16132))), CStr(Val(GlobalState.DatabaseReader(ResolveName(16136)))))
                        m_SalesFlatTax.Add(CInt(GlobalState.DatabaseReader(ResolveName(16140))), CStr(Val(GlobalState.DatabaseReader(ResolveName(16144)))))
                        m_SalesTaxOnOccTax.Add(CInt(GlobalState.DatabaseReader(ResolveName(16148))), CStr(Val(GlobalState.DatabaseReader(ResolveName(16152)))))
                    End While
                End If
            End With


        Catch ex As Exception
            GlobalState.LogError(ToString() & ResolveName(16156) & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
            Throw

        Finally
            GlobalState.DatabaseReader.Close()

        End Try


    End Sub

    ''' <summary>
    ''' Rebuilds the grid from scratch with six columns of dated rate periods. Each query row
    ''' becomes a grid row with a start date, an end date and four formatted rates. Errors are
    ''' logged, and the grid stays as far as it was built.
    ''' </summary>
    Public Sub FillTaxSummaryGrid(ByRef grid As KryptonDataGridView)

        Dim dbOccRate, dbOccFlatTax, dbSalesTaxRate, dbSalesTaxFlat As Double
        Dim dtDateFrom As Date
        Dim sql As String = ""
        Dim r As Integer = 0
        Dim t As String = ""
        Dim y As Integer
        Dim i As Integer

        Try

            With grid
                ' Rows and columns are removed first, so each call fully replaces the previous
                ' layout.
                .Rows.Clear()
                .Columns.Clear()

                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .AllowUserToResizeColumns = False
                .MultiSelect = False
                .BackgroundColor = Color.White
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .ColumnHeadersHeight = 24
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing

                ' Column headers combine localized strings with the tax names, captions and
                ' currency symbol held in GlobalState, so they follow the current settings each
                ' time the grid is rebuilt.
                .Columns.Add(ResolveName(16160), ResourceHelper.GetLocalizedString(487, ResolveName(16164)))
                .Columns.Add(ResolveName(16168), ResourceHelper.GetLocalizedString(488, ResolveName(16172)))
                .Columns.Add(ResolveName(16176), GlobalState.OccupancyTaxName & ResolveName(16180))
                .Columns.Add(ResolveName(16184), GlobalState.CaptionThree & ResolveName(16188) & GlobalState.CurrencySymbol & ResolveName(16192))
                .Columns.Add(ResolveName(16196), GlobalState.CaptionFour & ResolveName(16200) & GlobalState.CurrencySymbol & ResolveName(16204))
                .Columns.Add(ResolveName(16208), GlobalState.SalesTaxName & ResolveName(16212))

                Dim m_DT As New DataTable

                sql = ResolveName(16216)

                GlobalState.DatabaseAdapter = New SqlDataAdapter(sql, GlobalState.DatabaseConnection)
                GlobalState.DatabaseAdapter.Fill(m_DT)
                GlobalState.DatabaseAdapter.Dispose()

                If m_DT.Rows.Count > 0 Then

                    For y = 0 To m_DT.Rows.Count - 1
                        dbOccRate = Val(m_DT.Rows(y)(ResolveName(16220)))
                        dbOccFlatTax = Val(m_DT.Rows(y)(ResolveName(16224)))
                        dbSalesTaxRate = Val(m_DT.Rows(y)(ResolveName(16228)))
                        dbSalesTaxFlat = Val(m_DT.Rows(y)(ResolveName(16232)))
                        ' The date is reformatted with FormatDisplayDate(..., True) and parsed
                        ' back with CDate, so the formatted text must be something CDate accepts.
                        dtDateFrom = CDate(RegionalFormats.FormatDisplayDate(CStr(m_DT.Rows(y)(ResolveName(16236))), True))

                        .Rows.Add()
                        .Rows(r).Cells(0).Value = dtDateFrom
                        ' A row's end date is the day before the previous row's start, and the
                        ' first row's end is empty. Example: with starts on day 20 and then day
                        ' 10, the second row ends on day 19.
                        .Rows(r).Cells(1).Value = t
                        .Rows(r).Cells(2).Value = Format(dbOccRate, ResolveName(16240))
                        .Rows(r).Cells(3).Value = Format(dbOccFlatTax, ResolveName(16244))
                        .Rows(r).Cells(4).Value = Format(dbSalesTaxRate, ResolveName(16248))
                        .Rows(r).Cells(5).Value = Format(dbSalesTaxFlat, ResolveName(16252))

                        t = CStr(dtDateFrom.Date.AddDays(-1))
                        r = r + 1
                    Next
                End If

                sql = ResolveName(16256)
                ' A further date from a scalar query can open a new period above the first row.
                ' This happens when that date is later than the first row's start and later than
                ' StartDate.
                t = DataAccess.GetStringValue(sql)

                If grid.RowCount > 0 And t <> "" Then
                    dtDateFrom = CDate(RegionalFormats.FormatDisplayDate(t, True))

                    If CDate(grid.Rows(0).Cells(0).Value).Date < dtDateFrom.Date And dtDateFrom.Date > GlobalState.StartDate.Date Then
                        ' The inserted row copies row 1, the former first row with its empty end,
                        ' then takes the new date as its start. The former first row now ends the
                        ' day before. Example: a new date of day 25 over a first row starting on
                        ' day 20 gives periods from day 25 onward and from day 20 to 24.
                        grid.Rows.Insert(0, 1)

                        For i = 0 To grid.ColumnCount - 1
                            grid.Rows(0).Cells(i).Value = grid.Rows(1).Cells(i).Value
                        Next

                        grid.Rows(0).Cells(0).Value = dtDateFrom.Date
                        grid.Rows(1).Cells(1).Value = dtDateFrom.Date.AddDays(-1)
                    End If
                End If

                ' Empty cells display as a single space.
                .DefaultCellStyle.NullValue = Space(1)

                With .Columns(0)
                    .ReadOnly = True
                    .DefaultCellStyle.Format = GlobalState.DateFormat
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                End With

                With .Columns(1)
                    .ReadOnly = True
                    .DefaultCellStyle.Format = GlobalState.DateFormat
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                End With


                With .Columns(2)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = GlobalState.DecimalFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .ReadOnly = True
                End With

                With .Columns(3)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = GlobalState.DecimalFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .ReadOnly = True
                End With

                With .Columns(4)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = GlobalState.DecimalFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .ReadOnly = True
                End With

                With .Columns(5)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = GlobalState.DecimalFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .ReadOnly = True
                End With

                .Columns(0).Width = 100
                .Columns(1).Width = 100
                .Columns(2).Width = 130
                .Columns(3).Width = 130
                .Columns(4).Width = 130
                .Columns(5).Width = UiHelpers.GetRemainingWidth(grid, 5, 15, False)

            End With


        Catch ex1 As SqlException
            GlobalState.LogError(ToString() & ResolveName(16260) & MethodBase.GetCurrentMethod.Name.ToString, ex1.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ToString() & ResolveName(16264) & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Inserts one tax entry from the seven values, then rebuilds the detail grid. If the insert
    ''' throws, the Catch is reached and the refresh is skipped. Errors are logged and not passed
    ''' on.
    ''' </summary>
    Public Sub InsertTaxTransaction(ByVal iOccTaxTypeID As Integer, ByVal iSalesTaxTypeID As Integer, ByVal udOccTaxRate As Double, ByVal bPercOrCurr As Byte, ByVal iTaxCode As Integer, ByVal dtDateFrom As Date, ByVal iTaxFreq As Integer, ByRef grid As KryptonDataGridView)

        Dim sql As String = ""
        Dim myCmd As SqlCommand = New SqlCommand

        Try
            sql = ResolveName(16268)
            With myCmd
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()

                .Parameters.AddWithValue(ResolveName(16272), RegionalFormats.FormatDisplayDate(CStr(dtDateFrom), False))
                .Parameters.AddWithValue(ResolveName(16276), iOccTaxTypeID)
                .Parameters.AddWithValue(ResolveName(16280), iSalesTaxTypeID)
                .Parameters.AddWithValue(ResolveName(16284), udOccTaxRate)
                .Parameters.AddWithValue(ResolveName(16288), bPercOrCurr)
                .Parameters.AddWithValue(ResolveName(16292), iTaxCode)
                .Parameters.AddWithValue(ResolveName(16296), iTaxFreq)

                .ExecuteNonQuery()
            End With

            ' CBool turns a bPercOrCurr of 0 into False and any other value into True.
            FillTaxDetailGrid(grid, iOccTaxTypeID, dtDateFrom, CBool(bPercOrCurr), iTaxCode, iTaxFreq)

        Catch ex1 As SqlException
            GlobalState.LogError(ToString() & ResolveName(16300) & MethodBase.GetCurrentMethod.Name.ToString, ex1.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ToString() & ResolveName(16304) & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
        Finally
            myCmd.Parameters.Clear()
            myCmd = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the grid with seven columns from one query, one grid row per query row. A type
    ''' caption is written only when the tested value differs from the previous row's, so rows of
    ''' the same type appear under a single caption. Errors are logged and leave the grid partly
    ''' built.
    ''' </summary>
    Public Sub FillTaxDetailGrid(ByRef grid As KryptonDataGridView, Optional ByVal sType As Integer = -1, Optional ByVal dtCurDate As Date = #12:00:00 AM#, Optional ByVal blExistTI As Boolean = False, Optional ByVal iTI As Integer = 0, Optional ByVal iTax As Integer = 0)

        Dim sql As String = ""
        ' preoccdt and preoccft start at -1, so the first row always gets captions unless its
        ' tested value is -1.
        Dim preoccdt As Integer = -1
        Dim preoccft As Integer = -1
        ' ri starts at 0 and follows the index of each added row, which works because the grid was
        ' cleared first.
        Dim ri As Integer
        Dim y As Integer

        Try
            With grid
                .Rows.Clear()
                .Columns.Clear()

                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .AllowUserToResizeColumns = False
                .MultiSelect = False
                .BackgroundColor = Color.White
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .ColumnHeadersHeight = 24
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing

                .Columns.Add(ResolveName(16308), ResourceHelper.GetLocalizedString(491, ResolveName(16312)))
                .Columns.Add(ResolveName(16316), ResourceHelper.GetLocalizedString(337, ResolveName(16320)))
                .Columns.Add(ResolveName(16324), ResourceHelper.GetLocalizedString(336, ResolveName(16328)))
                .Columns.Add(ResolveName(16332), ResolveName(16336))
                .Columns.Add(ResolveName(16340), Space(1))
                .Columns.Add(ResolveName(16344), ResourceHelper.GetLocalizedString(493, ResolveName(16348)))
                .Columns.Add(ResolveName(16352), ResourceHelper.GetLocalizedString(494, ResolveName(16356)))

                Dim m_DT As New DataTable

                sql = ResolveName(16360)
                GlobalState.DatabaseAdapter = New SqlDataAdapter(sql, GlobalState.DatabaseConnection)
                GlobalState.DatabaseAdapter.Fill(m_DT)
                GlobalState.DatabaseAdapter.Dispose()

                If m_DT.Rows.Count > 0 Then

                    For y = 0 To m_DT.Rows.Count - 1

                        .Rows.Add()

                        ' Example: tested values of 1, 1 and 3 give CaptionThree on the first row,
                        ' nothing on the second and SalesTaxName on the third.
                        If Val(m_DT.Rows(y)(ResolveName(16364))) <> preoccdt Then
                            ' 3 maps to SalesTaxName, 1 to CaptionThree, 2 to CaptionFour, and any
                            ' other value to OccupancyTaxName.
                            If Val(m_DT.Rows(y)(ResolveName(16368))) = 3 Then
                                .Rows(ri).Cells(ResolveName(16372)).Value = GlobalState.SalesTaxName
                            ElseIf Val(m_DT.Rows(y)(ResolveName(16376))) = 1 Then
                                .Rows(ri).Cells(ResolveName(16380)).Value = GlobalState.CaptionThree
                            ElseIf Val(m_DT.Rows(y)(ResolveName(16384))) = 2 Then
                                .Rows(ri).Cells(ResolveName(16388)).Value = GlobalState.CaptionFour
                            Else
                                .Rows(ri).Cells(ResolveName(16392)).Value = GlobalState.OccupancyTaxName
                            End If

                            preoccdt = CInt(Val(m_DT.Rows(y)(ResolveName(16396))))
                        End If

                        ' The same change test is repeated for a second value, with its own
                        ' previous-value tracker.
                        If Val(m_DT.Rows(y)(ResolveName(16400))) <> preoccft Then
                            If Val(m_DT.Rows(y)(ResolveName(16404))) = 3 Then
                                .Rows(ri).Cells(ResolveName(16408)).Value = GlobalState.SalesTaxName
                            ElseIf Val(m_DT.Rows(y)(ResolveName(16412))) = 1 Then
                                .Rows(ri).Cells(ResolveName(16416)).Value = GlobalState.CaptionThree
                            ElseIf Val(m_DT.Rows(y)(ResolveName(16420))) = 2 Then
                                .Rows(ri).Cells(ResolveName(16424)).Value = GlobalState.CaptionFour
                            Else
                                .Rows(ri).Cells(ResolveName(16428)).Value = GlobalState.OccupancyTaxName
                            End If

                            preoccft = CInt(Val(m_DT.Rows(y)(ResolveName(16432))))
                        End If

                        ' The Tag records FlatRate for a value of 3 and OccupancyTax for all
                        ' others.
                        If Val(m_DT.Rows(y)(ResolveName(16436))) = 3 Then
                            .Rows(ri).Cells(ResolveName(16440)).Tag = gEnumTaxType.FlatRate
                        Else
                            .Rows(ri).Cells(ResolveName(16444)).Tag = gEnumTaxType.OccupancyTax
                        End If

                        .Rows(ri).Cells(ResolveName(16448)).Value = m_DT.Rows(y)(ResolveName(16452))
                        .Rows(ri).Cells(ResolveName(16456)).Value = Format(m_DT.Rows(y)(ResolveName(16460)), ResolveName(16464))
                        .Rows(ri).Cells(ResolveName(16468)).Value = m_DT.Rows(y)(ResolveName(16472))

                        ' Values 0, 1 and 2 fill the unit, the frequency text and the frequency
                        ' Tag. Any other value leaves those cells empty and untagged, so they show
                        ' the grid's NullValue.
                        If Val(m_DT.Rows(y)(ResolveName(16476))) = 0 Then
                            .Rows(ri).Cells(ResolveName(16480)).Value = ResolveName(16484)
                            .Rows(ri).Cells(ResolveName(16488)).Value = ""
                            .Rows(ri).Cells(ResolveName(16492)).Tag = gEnumTaxFrequency.NoFrequency
                        ElseIf Val(m_DT.Rows(y)(ResolveName(16496))) = 1 Then
                            .Rows(ri).Cells(ResolveName(16500)).Value = GlobalState.CurrencySymbol
                            .Rows(ri).Cells(ResolveName(16504)).Value = ResourceHelper.GetLocalizedString(497, ResolveName(16508))
                            .Rows(ri).Cells(ResolveName(16512)).Tag = gEnumTaxFrequency.TaxPerDay
                        ElseIf Val(m_DT.Rows(y)(ResolveName(16516))) = 2 Then
                            .Rows(ri).Cells(ResolveName(16520)).Value = GlobalState.CurrencySymbol
                            .Rows(ri).Cells(ResolveName(16524)).Value = ResourceHelper.GetLocalizedString(498, ResolveName(16528))
                            .Rows(ri).Cells(ResolveName(16532)).Tag = gEnumTaxFrequency.TaxPerStay
                        End If

                        .Rows(ri).Cells(ResolveName(16536)).Value = m_DT.Rows(y)(ResolveName(16540))

                        ri = ri + 1
                    Next

                End If
                .DefaultCellStyle.NullValue = ResolveName(16544)

                With .Columns(ResolveName(16548))
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Font = New Font(grid.Font, FontStyle.Bold)
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .ReadOnly = True
                End With

                With .Columns(ResolveName(16552))
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = GlobalState.DecimalFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .ReadOnly = True
                End With

                With .Columns(ResolveName(16556))
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .ReadOnly = True
                End With

                With .Columns(ResolveName(16560))
                    .ReadOnly = True
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                End With

                With .Columns(ResolveName(16564))
                    .ReadOnly = True
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                End With

                With .Columns(ResolveName(16568))
                    .ReadOnly = True
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                End With

                .Columns(ResolveName(16572)).Visible = False
                .Columns(ResolveName(16576)).Width = 150
                .Columns(ResolveName(16580)).Width = 75
                .Columns(ResolveName(16584)).Width = 35
                .Columns(ResolveName(16588)).Width = 75
                .Columns(ResolveName(16592)).Width = 75
                .Columns(ResolveName(16596)).Width = UiHelpers.GetRemainingWidth(grid, 1, 9, False)

            End With

        Catch ex1 As SqlException
            GlobalState.LogError(ToString() & ResolveName(16600) & MethodBase.GetCurrentMethod.Name.ToString, ex1.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ToString() & ResolveName(16604) & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Builds a text summary of the current rates into s. All four TryLoadTaxRate calls must find a
    ''' rate; if any fails, the method returns with s unchanged. Otherwise s is cleared, and each
    ''' nonzero rate adds a captioned part, with a separator before every part after the first.
    ''' Example: if only the second and fourth rates are nonzero, s holds the CaptionThree part, a
    ''' separator, then the SalesTaxName part.
    ''' </summary>
    Public Sub BuildTaxDescription(ByRef s As String)
        Dim dbFlatSalesTax, dbOccTaxRate, dbFlatOccTax, dbSalesTaxRate As Double
        Try
            ' Each call passes blCurrentDate as True and no date, so the rates come from the
            ' current-date queries.
            If Not TryLoadTaxRate(True, 1, 0, 0, dbFlatOccTax) Then Exit Sub
            If Not TryLoadTaxRate(True, 1, 1, 1, dbSalesTaxRate) Then Exit Sub
            If Not TryLoadTaxRate(True, 1, 1, 2, dbOccTaxRate) Then Exit Sub
            If Not TryLoadTaxRate(True, 3, 0, 0, dbFlatSalesTax) Then Exit Sub

            s = ""

            If dbFlatOccTax <> 0 Then
                s = GlobalState.OccupancyTaxName & ResolveName(16608) & Format(dbFlatOccTax, GlobalState.DecimalFormat) & ResolveName(16612)
            End If

            If dbSalesTaxRate <> 0 Then
                If s <> "" Then
                    s = s & ResolveName(16616)
                End If
                ' The currency symbol follows the amount in this part and the next. The first and
                ' last parts have fixed text around the number instead.
                s = s & GlobalState.CaptionThree & ResolveName(16620) & Format(dbSalesTaxRate, GlobalState.DecimalFormat) & ResolveName(16624) & GlobalState.CurrencySymbol
            End If


            If dbOccTaxRate <> 0 Then
                If s <> "" Then
                    s = s & ResolveName(16628)
                End If

                s = s & GlobalState.CaptionFour & ResolveName(16632) & Format(dbOccTaxRate, GlobalState.DecimalFormat) & ResolveName(16636) & GlobalState.CurrencySymbol
            End If

            If dbFlatSalesTax <> 0 Then
                If s <> "" Then
                    s = s & ResolveName(16640)
                End If

                s = s & GlobalState.SalesTaxName & ResolveName(16644) & Format(dbFlatSalesTax, GlobalState.DecimalFormat) & ResolveName(16648)
            End If

        Catch ex As Exception
            GlobalState.LogError(ToString() & ResolveName(16652) & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs a fixed statement, then a parameterized one that carries dtTaxDate as FormatDisplayDate
    ''' text. If the first throws, the second does not run. Errors are logged and not passed on.
    ''' </summary>
    Public Sub RecordTaxDate(ByVal dtTaxDate As Date)

        Dim sql As String = ""
        Dim myCol As Dictionary(Of String, String)

        Try
            DataAccess.ExecuteNonQuery(ResolveName(16656))

            myCol = New Dictionary(Of String, String)
            sql = ResolveName(16660)

            myCol.Add(ResolveName(16664), RegionalFormats.FormatDisplayDate(CStr(dtTaxDate), False))

            DataAccess.ExecuteNonQueryWithParams(sql, myCol)

        Catch ex1 As SqlException
            GlobalState.LogError(ToString() & ResolveName(16668) & MethodBase.GetCurrentMethod.Name.ToString, ex1.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ToString() & ResolveName(16672) & MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try

    End Sub


#End Region


End Class
