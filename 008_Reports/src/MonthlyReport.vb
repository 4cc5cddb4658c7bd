' Builds a trade credit accounts report for one month and year from three database queries and
' draws it into a FlexCell grid. Render fixes the order: create the report columns, fill sections
' with running subtotals and a grand total, then prepend header lines and copy everything into the
' grid. The sections share dtbReport and the subtotal and grand total fields, so section methods
' must run one after another and each subtotal line must close its section before the next starts.
' Every step catches its own exceptions and logs them through AppState.HandleError, so a failing
' step is logged and the later steps still run.
Imports System.Data.SqlClient

''' <summary>
''' Month and Year must be set before Render. Title is overwritten during Render, so a caller's
''' value does not survive.
''' </summary>
Public Class MonthlyReport
    Private fcTitle As String = ""
    Private fcSubtitle As String = ""
    ''' <summary>
    ''' Joined directly to a step name when logging, so "Purchase Methods" &amp; "Trade_Create_Data"
    ''' logs as "Purchase MethodsTrade_Create_Data" with no separator.
    ''' </summary>
    Private fcErrorHeading As String = "Purchase Methods"
    ''' <summary>
    ''' Must be 1 to 12 when Render runs, because Trade_Create_Period passes it to MonthName, which
    ''' throws outside that range and skips the header and grid.
    ''' </summary>
    Private lnMonth As Integer = 0
    Private lnYear As Integer = 0
    Private lnResult As Integer = 0

    ''' <summary>
    ''' Running sums for the current section, in order: source columns YRTP02AC, AD, AF, AG, AJ and
    ''' AK. Aois_Create_Subtotal_Line prints and clears them.
    ''' </summary>
    Private lnSubTotal1 As Double = 0
    Private lnSubTotal2 As Double = 0
    Private lnSubTotal3 As Double = 0
    Private lnSubTotal4 As Double = 0
    Private lnSubTotal5 As Double = 0
    Private lnSubTotal6 As Double = 0

    ''' <summary>
    ''' Sums of all section subtotals, using the same column order as the subtotals. Cleared after
    ''' the grand total line is written.
    ''' </summary>
    Private lnGrandTotal1 As Double = 0
    Private lnGrandTotal2 As Double = 0
    Private lnGrandTotal3 As Double = 0
    Private lnGrandTotal4 As Double = 0
    Private lnGrandTotal5 As Double = 0
    Private lnGrandTotal6 As Double = 0

    ''' <summary>
    ''' Report rows as text, rebuilt by each Render. After Trade_Add_CSC_Details, rows 0 to 8 are
    ''' header lines and the data sections follow.
    ''' </summary>
    Private dtbReport As DataTable = Nothing
    ''' <summary>
    ''' Grid passed to Render. Trade_Create_Grid resizes it and writes the report into it.
    ''' </summary>
    Private fpGrid As FlexCell.Grid = Nothing

    Public Property Month() As Integer
        Get
            Return lnMonth
        End Get
        Set(ByVal v As Integer)
            lnMonth = v
        End Set
    End Property

    Public Property Year() As Integer
        Get
            Return lnYear
        End Get
        Set(ByVal v As Integer)
            lnYear = v
        End Set
    End Property

    Public Property Title() As String
        Get
            Return fcTitle
        End Get
        Set(ByVal v As String)
            fcTitle = v
        End Set
    End Property

    Public Property Subtitle() As String
        Get
            Return fcSubtitle
        End Get
        Set(ByVal v As String)
            fcSubtitle = v
        End Set
    End Property

    ''' <summary>
    ''' Runs the three build steps in order and returns lnResult. The steps catch their own errors,
    ''' so a failure in one is logged and the next still runs on whatever dtbReport holds.
    ''' </summary>
    Public Function Render(ByRef rpoGrid As FlexCell.Grid) As Integer
        Try
            'Instantiate Objects
            fpGrid = rpoGrid

            'Create table cursor
            Trade_Create_Table_Cursor()

            'Create data
            Trade_Create_Data()

            'Create period and grid
            Trade_Create_Period()

            Return lnResult
        Catch loExc As Exception
            'Log Error
            AppState.HandleError(fcErrorHeading & "Data_Accumulate", loExc.Message, "")

            Return lnResult
        End Try
    End Function

    ''' <summary>
    ''' Creates a new table for each render. Columns added by name alone are String columns, so
    ''' every amount is stored as formatted text.
    ''' </summary>
    Private Sub Trade_Create_Table_Cursor()
        Dim loExc As Exception

        Try
            dtbReport = New DataTable
            With dtbReport
                ' YRTP02AA and AB hold the two description columns. AC through AK hold amounts,
                ' and the source queries use the same column names.
                .Columns.Add("YRTP02AA")
                .Columns.Add("YRTP02AB")
                .Columns.Add("YRTP02AC")
                .Columns.Add("YRTP02AD")
                .Columns.Add("YRTP02AE")

                .Columns.Add("YRTP02AF")
                .Columns.Add("YRTP02AG")
                .Columns.Add("YRTP02AH")
                .Columns.Add("YRTP02AI")
                .Columns.Add("YRTP02AJ")
                .Columns.Add("YRTP02AK")
            End With

        Catch loExc
            'Log Error
            AppState.HandleError(fcErrorHeading & "Accumulate_Create_Table_Cursor", loExc.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Appends three sections in a fixed order: closing quantity, purchase discount, purchases. A
    ''' query that returns no rows adds no section at all.
    ''' </summary>
    Private Sub Trade_Create_Data()
        Try
            'Retrieve Closing Quantity
            PRIDALIN_Retrieve_New_Stock()

            'Retrieve purchase discount
            PRIDALIN_Retrieve_Purchase_Discount()

            'Retrieve Purchases
            PRIDALIN_Retrieve_Purchases()

            ' The grand total line is skipped when every query came back empty, so an empty report
            ' has no stray Total row.
            If dtbReport.Rows.Count > 0 Then
                'Add grand total line
                Aois_Create_Grand_Total_Line()
            End If
        Catch loExc As Exception
            'Log Error
            AppState.HandleError(fcErrorHeading & "Trade_Create_Data", loExc.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Runs the closing quantity query for lnMonth and lnYear and appends its rows as the "New
    ''' Stock Created" section.
    ''' </summary>
    Private Sub PRIDALIN_Retrieve_New_Stock()
        Dim lcSQL As String = ""
        Dim loCmd As SqlCommand = Nothing, loAdapter As SqlDataAdapter = Nothing
        Dim loRow As DataRow = Nothing, lobTable As DataTable = Nothing

        Try
            lcSQL = "ALL_Retrieve_Closing_Quantity_v60"
            'Setup Sqlcommand
            loCmd = New SqlCommand
            lobTable = New DataTable
            With loCmd
                ' All three queries share AppState.DbConnection. SqlDataAdapter.Fill opens a
                ' closed connection and closes it again afterwards.
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = lcSQL
                .Parameters.Clear()

                ' The same three parameter values are passed by all three retrieval methods, so
                ' the sections always cover the same period.
                .Parameters.AddWithValue("Month22", lnMonth)
                .Parameters.AddWithValue("Year22", lnYear)
                .Parameters.AddWithValue("Mode22", 3)
            End With

            loAdapter = New SqlDataAdapter
            loAdapter.SelectCommand = loCmd
            ' Fill adds columns named after the result set. PRIDALIN_Retrieve_StockArrange then
            ' reads them by name, so the result must contain YRTP02AA to AD and AF to AK.
            loAdapter.Fill(lobTable)
            loAdapter.Dispose()

            ' An empty result skips the section, its heading and its subtotal.
            If lobTable.Rows.Count > 0 Then
                PRIDALIN_Retrieve_StockArrange("New Stock Created", lobTable)
            End If

        Catch sql As SqlException
            'Log Error
            AppState.HandleError(fcErrorHeading & "Aois_Create_Data", sql.Message, "")

        Catch loExc As Exception
            'Log Error
            AppState.HandleError(fcErrorHeading & "Aois_Create_Data", loExc.Message, "")

        Finally
            If Not lobTable Is Nothing Then
                lobTable = Nothing
            End If
            If Not loCmd Is Nothing Then
                loCmd.Parameters.Clear()
                loCmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as PRIDALIN_Retrieve_New_Stock, using the purchase discount query. Its rows
    ''' become the "New Purchase Discount" section, and an SqlException also logs the command text.
    ''' </summary>
    Private Sub PRIDALIN_Retrieve_Purchase_Discount()
        Dim lcSQL As String = ""
        Dim loCmd As SqlCommand = Nothing, loAdapter As SqlDataAdapter = Nothing
        Dim loRow As DataRow = Nothing, lobTable As DataTable = Nothing

        Try
            lcSQL = "ALL_Retrieve_Purchase_Discount_v60"
            'Setup Sqlcommand
            loCmd = New SqlCommand
            lobTable = New DataTable
            With loCmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = lcSQL
                .Parameters.Clear()
                .Parameters.AddWithValue("Month22", lnMonth)
                .Parameters.AddWithValue("Year22", lnYear)
                .Parameters.AddWithValue("Mode22", 3)
            End With

            loAdapter = New SqlDataAdapter
            loAdapter.SelectCommand = loCmd
            loAdapter.Fill(lobTable)
            loAdapter.Dispose()

            If lobTable.Rows.Count > 0 Then
                PRIDALIN_Retrieve_StockArrange("New Purchase Discount", lobTable)
            End If

        Catch sql As SqlException
            'Log Error
            AppState.HandleError(fcErrorHeading & "PRIDALIN_Retrieve_Purchase_Discount", sql.Message, lcSQL)

        Catch loExc As Exception
            'Log Error
            AppState.HandleError(fcErrorHeading & "PRIDALIN_Retrieve_Purchase_Discount", loExc.Message, "")

        Finally
            If Not lobTable Is Nothing Then
                lobTable = Nothing
            End If
            If Not loCmd Is Nothing Then
                loCmd.Parameters.Clear()
                loCmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern again for the purchases query. Its rows become the "New Purchases" section, the
    ''' last section before the grand total.
    ''' </summary>
    Private Sub PRIDALIN_Retrieve_Purchases()
        Dim lcSQL As String = ""
        Dim loAdapter As SqlDataAdapter = Nothing, loCmd As SqlCommand = Nothing
        Dim loRow As DataRow = Nothing, lobTable As DataTable = Nothing

        Try
            lcSQL = "ALL_Retrieve_Purchases_v60"
            'Setup Sqlcommand
            loCmd = New SqlCommand
            lobTable = New DataTable
            With loCmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = lcSQL
                .Parameters.Clear()
                .Parameters.AddWithValue("Month22", lnMonth)
                .Parameters.AddWithValue("Year22", lnYear)
                .Parameters.AddWithValue("Mode22", 3)
            End With

            loAdapter = New SqlDataAdapter
            loAdapter.SelectCommand = loCmd
            loAdapter.Fill(lobTable)
            loAdapter.Dispose()

            If lobTable.Rows.Count > 0 Then
                PRIDALIN_Retrieve_StockArrange("New Purchases", lobTable)
            End If

        Catch sql As SqlException
            'Log Error
            AppState.HandleError(fcErrorHeading & "PRIDALIN_Retrieve_Purchases", sql.Message, lcSQL)

        Catch loExc As Exception
            'Log Error
            AppState.HandleError(fcErrorHeading & "PRIDALIN_Retrieve_Purchases", loExc.Message, "")

        Finally
            If Not lobTable Is Nothing Then
                lobTable = Nothing
            End If
            If Not loCmd Is Nothing Then
                loCmd.Parameters.Clear()
                loCmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Appends one section: a blank spacer row, a heading row, one row per source row, then a
    ''' subtotal line. Computed columns are derived per row. For example, with AC=100, AD=-40,
    ''' AF=10, AG=5, AH=2 and AI=3, the row shows AE=60, AH=15 and AI=20.
    ''' </summary>
    Private Sub PRIDALIN_Retrieve_StockArrange(ByVal rcHeading As String, ByVal rtbSource As DataTable)
        Dim lobowRow As DataRow = Nothing

        Try
            If rtbSource.Rows.Count > 0 Then

                'Create blank row
                lobowRow = dtbReport.NewRow
                ' A blank row separates this section from the one above it.
                lobowRow("YRTP02AA") = "" 'desciption1
                lobowRow("YRTP02AB") = "" 'desciption2
                dtbReport.Rows.Add(lobowRow)

                'Items Flexgrid Heading
                lobowRow = dtbReport.NewRow
                ' The second description column carries the section name passed in, for example
                ' "New Purchases".
                lobowRow("YRTP02AA") = "Trade Credit Accounts"
                lobowRow("YRTP02AB") = rcHeading
                dtbReport.Rows.Add(lobowRow)

                'Insert rows into datatable
                For lnI As Integer = 0 To rtbSource.Rows.Count - 1

                    lobowRow = dtbReport.NewRow
                    lobowRow("YRTP02AA") = rtbSource.Rows(lnI)("YRTP02AA") 'desciption1
                    lobowRow("YRTP02AB") = rtbSource.Rows(lnI)("YRTP02AB") 'desciption2
                    ' Val reads the leading numeric part of the value's text, and the result is
                    ' then formatted with the application's amount format.
                    lobowRow("YRTP02AC") = Format(Val(rtbSource.Rows(lnI)("YRTP02AC")), AppState.AmountFormat) 'dr
                    lobowRow("YRTP02AD") = Format(Val(rtbSource.Rows(lnI)("YRTP02AD")), AppState.AmountFormat) 'cr
                    ' The balance column is dr plus cr, for example 100 + (-40) = 60, so credits
                    ' are expected as negative numbers.
                    lobowRow("YRTP02AE") = Format(Val(rtbSource.Rows(lnI)("YRTP02AC")) + Val(rtbSource.Rows(lnI)("YRTP02AD")), AppState.AmountFormat) 'Bal
                    lobowRow("YRTP02AF") = Format(Val(rtbSource.Rows(lnI)("YRTP02AF")), AppState.AmountFormat) 'current
                    lobowRow("YRTP02AG") = Format(Val(rtbSource.Rows(lnI)("YRTP02AG")), AppState.AmountFormat) 'day30
                    ' Column AH is recomputed as AF + AG. The source's own AH is used only in the
                    ' AI sum below.
                    lobowRow("YRTP02AH") = Format(Val(rtbSource.Rows(lnI)("YRTP02AF")) + Val(rtbSource.Rows(lnI)("YRTP02AG")), AppState.AmountFormat) 'cal2
                    ' Column AI adds the source's AF, AG, AH and AI, for example 10 + 5 + 2 + 3 =
                    ' 20.
                    lobowRow("YRTP02AI") = Format(Val(rtbSource.Rows(lnI)("YRTP02AF")) + Val(rtbSource.Rows(lnI)("YRTP02AG")) + Val(rtbSource.Rows(lnI)("YRTP02AH")) + Val(rtbSource.Rows(lnI)("YRTP02AI")), AppState.AmountFormat) 'cal5
                    lobowRow("YRTP02AJ") = Format(Val(rtbSource.Rows(lnI)("YRTP02AJ")), AppState.AmountFormat) 'over120
                    lobowRow("YRTP02AK") = Format(Val(rtbSource.Rows(lnI)("YRTP02AK")), AppState.AmountFormat) 'cal6
                    dtbReport.Rows.Add(lobowRow)

                    ' Format returns a string that is converted back to Double when added, so
                    ' AppState.AmountFormat must yield text that parses as a number. If a row throws,
                    ' the loop stops before the subtotal line and the partial sums stay in the
                    ' fields until the next section's subtotal.
                    lnSubTotal1 += Format(rtbSource.Rows(lnI)("YRTP02AC"), AppState.AmountFormat)
                    lnSubTotal2 += Format(rtbSource.Rows(lnI)("YRTP02AD"), AppState.AmountFormat)
                    lnSubTotal3 += Format(rtbSource.Rows(lnI)("YRTP02AF"), AppState.AmountFormat)
                    lnSubTotal4 += Format(rtbSource.Rows(lnI)("YRTP02AG"), AppState.AmountFormat)
                    lnSubTotal5 += Format(rtbSource.Rows(lnI)("YRTP02AJ"), AppState.AmountFormat)
                    lnSubTotal6 += Format(rtbSource.Rows(lnI)("YRTP02AK"), AppState.AmountFormat)

                Next lnI

                'Add total line
                Aois_Create_Subtotal_Line()
            End If

        Catch loExc As Exception
            'Log Error
            AppState.HandleError(fcErrorHeading & "PRIDALIN_Retrieve_StockArrange", loExc.Message, "")

        Finally
            If Not lobowRow Is Nothing Then
                lobowRow = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Writes the section's subtotal row, rolls the subtotals into the grand totals and clears them
    ''' for the next section. Column AI here is subtotals 1 to 4 (AC+AD+AF+AG). For the one-row
    ''' example that is 100 - 40 + 10 + 5 = 75, which differs from the row's own AI.
    ''' </summary>
    Private Sub Aois_Create_Subtotal_Line()
        Dim lobowRow As DataRow = Nothing

        Try
            'Sub total 1
            lobowRow = dtbReport.NewRow
            lobowRow("YRTP02AA") = "Sub-total"
            lobowRow("YRTP02AB") = "Assets"
            lobowRow("YRTP02AC") = Format(lnSubTotal1, AppState.AmountFormat)
            lobowRow("YRTP02AD") = Format(lnSubTotal2, AppState.AmountFormat)
            lobowRow("YRTP02AE") = Format(lnSubTotal1 + lnSubTotal2, AppState.AmountFormat)
            lobowRow("YRTP02AF") = Format(lnSubTotal3, AppState.AmountFormat)
            lobowRow("YRTP02AG") = Format(lnSubTotal4, AppState.AmountFormat)
            lobowRow("YRTP02AH") = Format(lnSubTotal3 + lnSubTotal4, AppState.AmountFormat)
            lobowRow("YRTP02AI") = Format(lnSubTotal1 + lnSubTotal2 + lnSubTotal3 + lnSubTotal4, AppState.AmountFormat)
            lobowRow("YRTP02AJ") = Format(lnSubTotal5, AppState.AmountFormat)
            lobowRow("YRTP02AK") = Format(lnSubTotal6, AppState.AmountFormat)
            dtbReport.Rows.Add(lobowRow)

            'Add to grand totals
            lnGrandTotal1 += lnSubTotal1
            lnGrandTotal2 += lnSubTotal2
            lnGrandTotal3 += lnSubTotal3
            lnGrandTotal4 += lnSubTotal4
            lnGrandTotal5 += lnSubTotal5
            lnGrandTotal6 += lnSubTotal6

            'Reset
            lnSubTotal1 = 0
            lnSubTotal2 = 0
            lnSubTotal3 = 0
            lnSubTotal4 = 0
            lnSubTotal5 = 0
            lnSubTotal6 = 0

        Catch loExc As Exception
            'Log Error
            AppState.HandleError(fcErrorHeading & "Aois_Create_Subtotal_Line", loExc.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Appends a blank row and the "Total" row using the same column formulas as the subtotal line,
    ''' then clears the grand totals.
    ''' </summary>
    Private Sub Aois_Create_Grand_Total_Line()
        Dim lobowRow As DataRow = Nothing

        Try
            'Blank Row
            lobowRow = dtbReport.NewRow
            lobowRow("YRTP02AA") = "" 'desciption1
            lobowRow("YRTP02AB") = "" 'desciption2
            dtbReport.Rows.Add(lobowRow)

            'Grand total
            lobowRow = dtbReport.NewRow
            lobowRow("YRTP02AA") = "Total"
            lobowRow("YRTP02AB") = "Assets"
            lobowRow("YRTP02AC") = Format(lnGrandTotal1, AppState.AmountFormat)
            lobowRow("YRTP02AD") = Format(lnGrandTotal2, AppState.AmountFormat)
            lobowRow("YRTP02AE") = Format(lnGrandTotal1 + lnGrandTotal2, AppState.AmountFormat)
            lobowRow("YRTP02AF") = Format(lnGrandTotal3, AppState.AmountFormat)
            lobowRow("YRTP02AG") = Format(lnGrandTotal4, AppState.AmountFormat)
            lobowRow("YRTP02AH") = Format(lnGrandTotal3 + lnGrandTotal4, AppState.AmountFormat)
            lobowRow("YRTP02AI") = Format(lnGrandTotal1 + lnGrandTotal2 + lnGrandTotal3 + lnGrandTotal4, AppState.AmountFormat)
            lobowRow("YRTP02AJ") = Format(lnGrandTotal5, AppState.AmountFormat)
            lobowRow("YRTP02AK") = Format(lnGrandTotal6, AppState.AmountFormat)
            dtbReport.Rows.Add(lobowRow)

            'Reset
            lnGrandTotal1 = 0
            lnGrandTotal2 = 0
            lnGrandTotal3 = 0
            lnGrandTotal4 = 0
            lnGrandTotal5 = 0
            lnGrandTotal6 = 0

        Catch loExc As Exception
            'Log Error
            AppState.HandleError(fcErrorHeading & "Aois_Create_Grand_Total_Line", loExc.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The title must be set before Trade_Add_CSC_Details, which copies fcTitle into a header row.
    ''' The header rows must exist before Trade_Create_Grid, whose fixed row indexes assume them.
    ''' </summary>
    Private Sub Trade_Create_Period()
        Try
            ' For Month=3 this gives "For the year ended March " followed by the year, with the
            ' month name taken from the current culture.
            fcTitle = "For the year ended " & MonthName(lnMonth) & " " & lnYear

            'Create header details
            Trade_Add_CSC_Details()

            'Create grid
            Trade_Create_Grid()

        Catch loExc As Exception
            'Log Error
            AppState.HandleError(fcErrorHeading & "Trade_Create_Period", loExc.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Inserts nine rows at positions 0 to 8, in increasing order so they keep that order above the
    ''' data. Trade_Create_Grid relies on these positions: grid rows 1 to 6 are fixed header lines,
    ''' and grid rows 8 and 9 take the column headings.
    ''' </summary>
    Private Sub Trade_Add_CSC_Details()
        Dim lobowRow As DataRow = Nothing

        Try

            'Company info
            lobowRow = dtbReport.NewRow
            ' Index 1 is YRTP02AB, the first column visible in the grid. Index 0 lands in the
            ' hidden grid column 0.
            lobowRow(1) = AppState.headerText1
            dtbReport.Rows.InsertAt(lobowRow, 0)

            '---------------------------------

            'CSC Number
            lobowRow = dtbReport.NewRow
            lobowRow(1) = AppState.CurrentUser & " Number "
            dtbReport.Rows.InsertAt(lobowRow, 1)

            'TIN Number
            lobowRow = dtbReport.NewRow
            lobowRow(1) = AppState.ContactInfo & " Number: "
            dtbReport.Rows.InsertAt(lobowRow, 2)

            'Company info
            lobowRow = dtbReport.NewRow
            lobowRow(1) = AppState.CurrentModule & ""
            dtbReport.Rows.InsertAt(lobowRow, 3)

            'Company info
            lobowRow = dtbReport.NewRow
            lobowRow(1) = "Company Finance"
            dtbReport.Rows.InsertAt(lobowRow, 4)

            '---------------------------------

            'Add period
            lobowRow = dtbReport.NewRow
            ' "Title:" goes in index 0, which the grid hides, so only the title text is shown.
            lobowRow(0) = "Title:" ' this to add title
            lobowRow(1) = fcTitle
            dtbReport.Rows.InsertAt(lobowRow, 5)

            'Blank lines
            lobowRow = dtbReport.NewRow
            ' Blank rows 6, 7 and 8 become grid rows 7, 8 and 9. Trade_Create_Grid writes the
            ' column headings over rows 8 and 9.
            lobowRow(1) = "" 'blank lines
            dtbReport.Rows.InsertAt(lobowRow, 6)

            lobowRow = dtbReport.NewRow
            lobowRow(1) = "" 'blank lines
            dtbReport.Rows.InsertAt(lobowRow, 7)

            'Blank lines
            lobowRow = dtbReport.NewRow
            lobowRow(1) = "" 'blank lines
            dtbReport.Rows.InsertAt(lobowRow, 8)

        Catch loExc As Exception
            'Log Error
            AppState.HandleError(fcErrorHeading & "Aois_Add_CSC_Details", loExc.Message, "")

        Finally
            If Not lobowRow Is Nothing Then
                lobowRow = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Copies the report table into the grid one to one: table row r goes to grid row r+1 and table
    ''' column c to grid column c. It then hides helper rows and columns and styles the header,
    ''' column headings and footer. Three extra columns are added and four extra rows are reserved
    ''' below the data.
    ''' </summary>
    Private Sub Trade_Create_Grid()
        ' Number of extra grid columns beyond the table columns. It is also used to find the last
        ' merged column, .Cols - 3.
        Dim lnGridFixedRowCol As Integer = 3
        ' Grid row 8 holds the column headings and is merged with row 9 below. Both come from the
        ' blank rows added by Trade_Add_CSC_Details.
        Dim lnDescrHeaderRow As Integer = 8
        Dim lnColCount As Integer
        Dim lnSpace As Integer = 0
        Dim lnTotal As Double = 0.0

        Dim lobData As DataTable = Nothing

        Try
            'Create backup
            lobData = dtbReport.Copy

            '-----------------------------------------------
            'Set datasource
            '-----------------------------------------------
            lnColCount = lobData.Columns.Count
            '-----------------------------------------------

            With fpGrid
                ' Redraw is switched off while the grid is rebuilt and switched back on at the
                ' end.
                .AutoRedraw = False
                .Locked = False

                'Clear grid values
                .Rows = 1
                .Cols = 1
                .NullText = ""
                .BackColorBkg = Color.White
                .GridColor = AppState.BorderColorPrimary

                .AllowUserReorderColumn = False
                .AllowUserResizing = FlexCell.ResizeEnum.None

                .Font = New System.Drawing.Font("Tahoma", .Font.Size, FontStyle.Regular)

                'Set grid dimensions
                .Cols = lobData.Columns.Count + lnGridFixedRowCol
                .Rows = lobData.Rows.Count + 5

                'Assign values
                For lnRow As Integer = 1 To lobData.Rows.Count

                    For lnCol As Integer = 0 To lobData.Columns.Count - 1
                        'Copy values
                        .Cell(lnRow, lnCol).Text = IIf(IsDBNull(lobData.Rows(lnRow - 1)(lnCol)) = True, "", lobData.Rows(lnRow - 1)(lnCol))

                        'format boldness
                        If .Cell(lnRow, 0).Text = "YRTP02AA" Then
                            'Bold rows - label
                            .Cell(lnRow, lnCol).Font = New System.Drawing.Font("Tahoma", .Font.Size, FontStyle.Bold)
                        ElseIf .Cell(lnRow, 0).Text = "YRTP02AB" Then
                            'Bold rows - label
                            .Cell(lnRow, 1).Font = New System.Drawing.Font("Tahoma", .Font.Size, FontStyle.Bold)
                            ' Merges the row across grid columns 1 to 11.
                            .Range(lnRow, 1, lnRow, .Cols - lnGridFixedRowCol).Merge()
                        Else
                            .Cell(lnRow, lnCol).Font = New System.Drawing.Font("Tahoma", .Font.Size, FontStyle.Regular)
                        End If
                    Next lnCol
                Next lnRow

                'Hide control columns
                .Row(0).Visible = False
                .Column(0).Visible = False

                'Hide last column
                .Column(.Cols - 1).Visible = False

                'Merge footer remarks
                .Range(.Rows - 2, 1, .Rows - 4, .Cols - lnGridFixedRowCol).Merge()
                .Range(.Rows - 1, 1, .Rows - 1, .Cols - lnGridFixedRowCol).Merge()

                'Set title information
                .FixedRows = 7
                .CellBorderColorFixed = Color.White
                .BackColorFixed = Color.White
                .BackColorFixedSel = Color.White

                'Merge columns - CSC heading to heading
                .Range(1, 1, 1, .Cols - lnGridFixedRowCol).Merge()
                .Range(2, 1, 2, .Cols - lnGridFixedRowCol).Merge()
                .Range(3, 1, 3, .Cols - lnGridFixedRowCol).Merge()
                .Range(4, 1, 4, .Cols - lnGridFixedRowCol).Merge()
                .Range(5, 1, 5, .Cols - lnGridFixedRowCol).Merge()
                .Range(6, 1, 6, .Cols - lnGridFixedRowCol).Merge()
                .Range(7, 1, 7, .Cols - lnGridFixedRowCol).Merge()

                ' Taller first row to fit the 15 point company name set below.
                .Row(1).Height = 35

                'Alter font
                .Range(1, 1, 1, .Cols - lnGridFixedRowCol).Font = New System.Drawing.Font("Tahoma", 15, FontStyle.Bold)
                .Range(2, 1, 2, .Cols - lnGridFixedRowCol).Font = New System.Drawing.Font("Tahoma", 10, FontStyle.Regular)
                .Range(3, 1, 3, .Cols - lnGridFixedRowCol).Font = New System.Drawing.Font("Tahoma", 10, FontStyle.Regular)

                .Range(4, 1, 4, .Cols - lnGridFixedRowCol).Font = New System.Drawing.Font("Tahoma", 10, FontStyle.Regular)

                .Range(1, 1, 1, .Cols - lnGridFixedRowCol).Alignment = FlexCell.AlignmentEnum.LeftCenter
                .Range(2, 1, 2, .Cols - lnGridFixedRowCol).Alignment = FlexCell.AlignmentEnum.LeftCenter
                .Range(3, 1, 3, .Cols - lnGridFixedRowCol).Alignment = FlexCell.AlignmentEnum.LeftCenter
                .Range(4, 1, 4, .Cols - lnGridFixedRowCol).Alignment = FlexCell.AlignmentEnum.LeftCenter
                .Range(5, 1, 5, .Cols - lnGridFixedRowCol).Alignment = FlexCell.AlignmentEnum.LeftCenter

                'Wrap footer remarks
                .FrozenRows = 3
                .Cell(.Rows - 4, 1).WrapText = True

                'footer remarks
                .Cell(.Rows - 4, 1).Text = "Printed by: " & AppState.DisabledMessage & ". On " & Format(Date.Now, AppState.dateFormat) & " at " & Format(Date.Now, AppState.ShortTimePattern)
                .Cell(.Rows - 4, 1).FontBold = True

                ' Headings for visible grid columns 1 to 10, matching table columns YRTP02AB to
                ' YRTP02AK. Some heading texts come from AppState values.
                .Cell(lnDescrHeaderRow, 1).Text = AppState.MessageTokenOne & " Segment"

                .Cell(lnDescrHeaderRow, 2).Text = "Balance as at Nov 30, 2013"

                .Cell(lnDescrHeaderRow, 3).Text = AppState.ExportFileName
                .Cell(lnDescrHeaderRow, 4).Text = "Movement"
                .Cell(lnDescrHeaderRow, 5).Text = "ASD '02"
                .Cell(lnDescrHeaderRow, 6).Text = AppState.ImportFileName
                .Cell(lnDescrHeaderRow, 7).Text = "With 30 Days Credit"
                .Cell(lnDescrHeaderRow, 8).Text = "31 -60 Days"
                .Cell(lnDescrHeaderRow, 9).Text = "61 - 90 Days"
                .Cell(lnDescrHeaderRow, 10).Text = "2013 ASD"

                'Set header row length
                For lnI As Integer = 0 To .Cols - 1

                    'Bold header rows
                    .Cell(lnDescrHeaderRow, lnI).FontBold = True
                    .Cell(lnDescrHeaderRow + 1, lnI).FontBold = True

                    .Cell(lnDescrHeaderRow, lnI).Alignment = FlexCell.AlignmentEnum.CenterCenter

                    'Merge title cells
                    .Range(lnDescrHeaderRow, lnI, lnDescrHeaderRow + 1, lnI).Merge()
                    .Range(lnDescrHeaderRow, lnI, lnDescrHeaderRow + 1, lnI).WrapText = True

                    'Hide trailing columns
                    If lnI > (.Cols - lnGridFixedRowCol) Then
                        .Column(lnI).Visible = False
                    End If

                    'Align data right columns
                    If lnI > 1 Then
                        'Width
                        .Column(lnI).Width = 75
                        'align
                        .Column(lnI).Alignment = FlexCell.AlignmentEnum.RightCenter
                    Else
                        'Align all descriptions
                        .Column(lnI).Width = 140
                        .Column(lnI).Alignment = FlexCell.AlignmentEnum.LeftCenter
                    End If
                Next lnI

                ' Hides the last grid row, which holds only the second merged footer range.
                .Row(.Rows - 1).Visible = False


                ' Hides column 11, so the visible columns are 1 to 10, exactly the table columns
                ' YRTP02AB to YRTP02AK.
                .Column(.Cols - lnGridFixedRowCol).Visible = False

                ' Locks the finished grid, then refreshes it and switches automatic redraw back
                ' on.
                .Locked = True
                .Refresh()
                .AutoRedraw = True
            End With

        Catch loExc As Exception

            'Log Error
            AppState.HandleError(fcErrorHeading & "Aois_Create_Grid", loExc.Message, "")
        End Try
    End Sub

End Class
