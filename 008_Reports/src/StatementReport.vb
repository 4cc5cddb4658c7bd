Imports System.Data.SqlClient
Imports Resources2

Public Class StatementReport
    Private _startDate As Date
    Private _endDate As Date
    Private _grid As FlexCell.Grid
    Private _rateHistory As DataTable
    Private _developerHistory As DataTable
    Private _constructionHistory As DataTable
    Private _titleOwnerHistory As DataTable
    Private _operatorHistory As DataTable
    Private _reportTable As DataTable
    Private _totalAmount As Double
    Private _totalRow As Integer
    Private _errorPrefix As String
    Sub New()
        _errorPrefix = StringTable.GetString2(248764)
    End Sub
    Public Property StartDate() As Date
        Get
            Return _startDate
        End Get
        Set(ByVal AreaName As Date)
            _startDate = AreaName
        End Set
    End Property
    Public Property EndDate() As Date
        Get
            Return _endDate
        End Get
        Set(ByVal AreaName As Date)
            _endDate = AreaName
        End Set
    End Property
    ''' <summary>
    ''' LoadData and BuildReport each handle their own errors, so the layout is still built after a
    ''' failed load, from whatever data was loaded.
    ''' </summary>
    Public Sub Render(ByRef argGrid As FlexCell.Grid)
        Try
            REM // store references....
            _grid = argGrid
            REM // load data from database....
            LoadData()
            REM // build grid layout....
            BuildReport()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(248768), ex.Message, "")
        End Try
    End Sub
    Public Sub LoadData()
        ' The dictionary is declared outside the Try so that Finally can reach it even if building
        ' it fails.
        Dim dicParameters As Dictionary(Of String, String) = Nothing
        Try
            dicParameters = New Dictionary(Of String, String)
            With dicParameters
                REM // clear any existing parameter specifications.... 
                .Clear()

                REM // add parameter specifications for stored procedures....
                .Add(StringTable.GetString2(248772), CStr(5))
                ' Dates go to the procedures as formatted strings, because the parameter
                ' dictionary holds only strings. One dictionary is shared by all five loads.
                .Add(StringTable.GetString2(248776), DateFormatting.FormatDate(CStr(_startDate), False, True, True))
                .Add(StringTable.GetString2(248780), DateFormatting.FormatDate(CStr(_endDate), False, True, True))
            End With
            REM // perform stored procedure call which retrieves data....
            LoadRateHistory(dicParameters)
            LoadConstructionHistory(dicParameters)
            LoadDeveloperHistory(dicParameters)
            LoadTitleOwnerHistory(dicParameters)
            LoadOperatorHistory(dicParameters)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(248784), ex.Message, "")
        Finally
            REM // clean up local resources....
            If dicParameters IsNot Nothing Then
                dicParameters.Clear()
                dicParameters = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' The report table must be built before the grid layout, because BuildGridLayout sizes the
    ''' grid from _reportTable and reads _totalRow.
    ''' </summary>
    Private Sub BuildReport()
        Try
            REM // generates data table holding the report data....
            BuildReportTable()
            REM // build grid layout based on header information and grid object....
            BuildGridLayout()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(248788), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' A new DataTable is created before the fill, so a failed call leaves an empty table instead
    ''' of data from an earlier run.
    ''' </summary>
    Private Sub LoadRateHistory(ByVal dicParameter As Dictionary(Of String, String))
        Dim procName As String = ""
        Try
            REM // instantiates data table....
            _rateHistory = New DataTable

            ' procName is set before the call so that a SqlException can report which procedure
            ' failed.
            procName = StringTable.GetString2(248792)
            REM // load data in specified table object by calling stored procedure with associated parameters....
            DatabaseModule.FillDataTable(_rateHistory, procName, dicParameter, "")
        Catch ex As SqlException
            ' SQL errors pass the procedure name to HandleError. Other errors pass an empty
            ' string.
            AppState.HandleError(_errorPrefix & StringTable.GetString2(248796), ex.Message, procName)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(248800), ex.Message, "")
        End Try
    End Sub
    Private Sub LoadConstructionHistory(ByVal dicParameter As Dictionary(Of String, String))
        Dim procName As String = ""
        Try
            REM // instantiates data table....
            _constructionHistory = New DataTable

            procName = StringTable.GetString2(248804)
            REM // load data in specified table object by calling stored procedure with associated parameters....
            DatabaseModule.FillDataTable(_constructionHistory, procName, dicParameter, "")
        Catch ex As SqlException
            AppState.HandleError(_errorPrefix & StringTable.GetString2(248808), ex.Message, procName)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(248812), ex.Message, "")
        End Try
    End Sub
    Private Sub LoadDeveloperHistory(ByVal dicParameter As Dictionary(Of String, String))
        Dim procName As String = ""
        Try
            REM // instantiates data table....
            _developerHistory = New DataTable

            procName = StringTable.GetString2(248816)
            REM // load data in specified table object by calling stored procedure with associated parameters....
            DatabaseModule.FillDataTable(_developerHistory, procName, dicParameter, "")
        Catch ex As SqlException
            AppState.HandleError(_errorPrefix & StringTable.GetString2(248820), ex.Message, procName)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(248824), ex.Message, "")
        End Try
    End Sub
    Private Sub LoadTitleOwnerHistory(ByVal dicParameter As Dictionary(Of String, String))
        Dim procName As String = ""
        Try
            REM // instantiates data table....
            _titleOwnerHistory = New DataTable

            procName = StringTable.GetString2(248828)
            REM // load data in specified table object by calling stored procedure with associated parameters....
            DatabaseModule.FillDataTable(_titleOwnerHistory, procName, dicParameter, "")
        Catch ex As SqlException
            AppState.HandleError(_errorPrefix & StringTable.GetString2(248832), ex.Message, procName)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(248836), ex.Message, "")
        End Try
    End Sub
    Private Sub LoadOperatorHistory(ByVal dicParameter As Dictionary(Of String, String))
        Dim procName As String = ""
        Try
            REM // instantiates data table....
            _operatorHistory = New DataTable

            procName = StringTable.GetString2(248840)
            REM // load data in specified table object by calling stored procedure with associated parameters....
            DatabaseModule.FillDataTable(_operatorHistory, procName, dicParameter, "")
        Catch ex As SqlException
            AppState.HandleError(_errorPrefix & StringTable.GetString2(248844), ex.Message, procName)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(248848), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' This builds the report as text rows in a fixed order: header lines, column titles, five
    ''' history sections and a total row. BuildGridLayout depends on that row order and on the grid
    ''' row numbers it produces.
    ''' </summary>
    Private Sub BuildReportTable()
        Dim intCurrentID As Integer = 0
        Try
            REM // instantiate data table....
            _reportTable = New DataTable
            _totalAmount = 0

            REM // add column structure for data table....
            With _reportTable
                .Columns.Add(StringTable.GetString2(248852))
                .Columns.Add(StringTable.GetString2(248856))
                .Columns.Add(StringTable.GetString2(248860))
                .Columns.Add(StringTable.GetString2(248864))
                .Columns.Add(StringTable.GetString2(248868))
                .Columns.Add(StringTable.GetString2(248872))
                .Columns.Add(StringTable.GetString2(248876))
                .Columns.Add(StringTable.GetString2(248880))
                .Columns.Add(StringTable.GetString2(248884))
                .Columns.Add(StringTable.GetString2(248888))
            End With

            ' This blank row maps to grid row 1. It keeps the header lines on grid rows 2 to 5,
            ' which the layout code merges and styles.
            Dim rowReport As DataRow = _reportTable.NewRow()
            REM // first blank row....
            rowReport(StringTable.GetString2(248892)) = ""
            _reportTable.Rows.Add(rowReport)

            ' Each header line always adds exactly one row, whether or not its AppState value is
            ' empty, so the row positions stay fixed.
            If AppState.headerText1 <> "" Then
                rowReport = _reportTable.NewRow()
                rowReport(StringTable.GetString2(248896)) = AppState.headerText1
                _reportTable.Rows.Add(rowReport)
            Else
                rowReport = _reportTable.NewRow()
                rowReport(StringTable.GetString2(248900)) = StringTable.GetString2(248904)
                _reportTable.Rows.Add(rowReport)
            End If

            If AppState.CurrentUser <> "" Then
                rowReport = _reportTable.NewRow()
                rowReport(StringTable.GetString2(248908)) = ""
                rowReport(StringTable.GetString2(248912)) = AppState.CurrentUser
                _reportTable.Rows.Add(rowReport)
            Else
                rowReport = _reportTable.NewRow()
                rowReport(StringTable.GetString2(248916)) = ""
                rowReport(StringTable.GetString2(248920)) = StringTable.GetString2(248924)
                _reportTable.Rows.Add(rowReport)
            End If

            If AppState.ContactInfo <> "" Then
                rowReport = _reportTable.NewRow()
                rowReport(StringTable.GetString2(248928)) = ""
                rowReport(StringTable.GetString2(248932)) = AppState.ContactInfo
                _reportTable.Rows.Add(rowReport)
            Else
                rowReport = _reportTable.NewRow()
                rowReport(StringTable.GetString2(248936)) = ""
                rowReport(StringTable.GetString2(248940)) = StringTable.GetString2(248944)
                _reportTable.Rows.Add(rowReport)
            End If

            If AppState.CurrentModule <> "" Then
                rowReport = _reportTable.NewRow()
                rowReport(StringTable.GetString2(248948)) = ""
                rowReport(StringTable.GetString2(248952)) = AppState.CurrentModule
                _reportTable.Rows.Add(rowReport)
            Else
                rowReport = _reportTable.NewRow()
                rowReport(StringTable.GetString2(248956)) = ""
                rowReport(StringTable.GetString2(248960)) = StringTable.GetString2(248964)
                _reportTable.Rows.Add(rowReport)
            End If

            rowReport = _reportTable.NewRow()
            ' The dates are joined through their default string conversion, so the text follows
            ' the current culture.
            rowReport(StringTable.GetString2(248968)) = StringTable.GetString2(248972) & AppState.MessageTokenOne & StringTable.GetString2(248976) & _startDate.Date & StringTable.GetString2(248980) & _endDate.Date & ""
            _reportTable.Rows.Add(rowReport)

            rowReport = _reportTable.NewRow()
            rowReport(StringTable.GetString2(248984)) = ""
            rowReport(StringTable.GetString2(248988)) = StringTable.GetString2(248992)
            _reportTable.Rows.Add(rowReport)

            REM // column titles....
            rowReport = _reportTable.NewRow()
            For intColumn As Integer = 0 To _reportTable.Columns.Count - 1
                REM // assign column title....
                rowReport(intColumn) = _reportTable.Columns(intColumn).ToString()
            Next
            _reportTable.Rows.Add(rowReport)

            ' A set that failed to load stays as an empty DataTable and adds no rows here. A
            ' DBNull date in a full row makes CDate throw, and then the rest of the report table,
            ' including the total row, is not built.
            For intRow As Integer = 0 To _rateHistory.Rows.Count() - 1
                rowReport = _reportTable.NewRow()
                rowReport(StringTable.GetString2(248996)) = ""

                REM // populate new row with appropriate building data....
                If intRow = 0 Or intCurrentID <> _rateHistory.Rows(intRow)(StringTable.GetString2(249000)) Then
                    If intRow = 0 Then
                        rowReport(StringTable.GetString2(249004)) = StringTable.GetString2(249008)
                    Else
                        rowReport(StringTable.GetString2(249012)) = ""
                    End If
                    rowReport(StringTable.GetString2(249016)) = _rateHistory.Rows(intRow)(StringTable.GetString2(249020))
                    rowReport(StringTable.GetString2(249024)) = CDate(_rateHistory.Rows(intRow)(StringTable.GetString2(249028))).ToShortDateString
                    rowReport(StringTable.GetString2(249032)) = CDate(_rateHistory.Rows(intRow)(StringTable.GetString2(249036))).ToShortDateString
                    rowReport(StringTable.GetString2(249040)) = _rateHistory.Rows(intRow)(StringTable.GetString2(249044))
                    rowReport(StringTable.GetString2(249048)) = _rateHistory.Rows(intRow)(StringTable.GetString2(249052))
                    ' Val turns a non-numeric value into 0 before it is formatted with the pattern
                    ' held in AppState.AmountFormat.
                    rowReport(StringTable.GetString2(249056)) = Format(Val(_rateHistory.Rows(intRow)(StringTable.GetString2(249060))), AppState.AmountFormat)
                    rowReport(StringTable.GetString2(249064)) = Format(Val(_rateHistory.Rows(intRow)(StringTable.GetString2(249068))), AppState.AmountFormat)
                    rowReport(StringTable.GetString2(249072)) = _rateHistory.Rows(intRow)(StringTable.GetString2(249076))

                    REM // store current ID....
                    intCurrentID = CInt(_rateHistory.Rows(intRow)(StringTable.GetString2(249080)))
                Else
                    REM // enter blank data for current row since we already have some data for this specific active/inactive date range....
                    rowReport(StringTable.GetString2(249084)) = ""
                    rowReport(StringTable.GetString2(249088)) = ""
                    rowReport(StringTable.GetString2(249092)) = ""
                    rowReport(StringTable.GetString2(249096)) = ""
                    rowReport(StringTable.GetString2(249100)) = ""
                    rowReport(StringTable.GetString2(249104)) = ""
                    rowReport(StringTable.GetString2(249108)) = ""
                    rowReport(StringTable.GetString2(249112)) = Format(Val(_rateHistory.Rows(intRow)(StringTable.GetString2(249116))), AppState.AmountFormat)
                    rowReport(StringTable.GetString2(249120)) = _rateHistory.Rows(intRow)(StringTable.GetString2(249124))
                End If
                REM // We need to use the Val function here as some people enter nothing into 
                REM // the Historical Rate field thus we get an exception about a null value....
                _totalAmount = _totalAmount + Val(_rateHistory.Rows(intRow)(StringTable.GetString2(249128)))

                REM // add new row to data table....
                _reportTable.Rows.Add(rowReport)
            Next

            For intRow As Integer = 0 To _constructionHistory.Rows.Count - 1
                REM // add new row and assign data....
                rowReport = _reportTable.NewRow()

                REM // populate new row with appropriate building data....
                If intRow = 0 Or intCurrentID <> _constructionHistory.Rows(intRow)(StringTable.GetString2(249132)) Then
                    If intRow = 0 Then
                        rowReport(StringTable.GetString2(249136)) = StringTable.GetString2(249140)
                    Else
                        rowReport(StringTable.GetString2(249144)) = ""
                    End If
                    rowReport(StringTable.GetString2(249148)) = _constructionHistory.Rows(intRow)(StringTable.GetString2(249152))
                    rowReport(StringTable.GetString2(249156)) = CDate(_constructionHistory.Rows(intRow)(StringTable.GetString2(249160))).ToShortDateString
                    rowReport(StringTable.GetString2(249164)) = CDate(_constructionHistory.Rows(intRow)(StringTable.GetString2(249168))).ToShortDateString
                    rowReport(StringTable.GetString2(249172)) = _constructionHistory.Rows(intRow)(StringTable.GetString2(249176))
                    rowReport(StringTable.GetString2(249180)) = _constructionHistory.Rows(intRow)(StringTable.GetString2(249184))
                    rowReport(StringTable.GetString2(249188)) = Format(Val(_constructionHistory.Rows(intRow)(StringTable.GetString2(249192))), AppState.AmountFormat)
                    rowReport(StringTable.GetString2(249196)) = Format(Val(_constructionHistory.Rows(intRow)(StringTable.GetString2(249200))), AppState.AmountFormat)
                    rowReport(StringTable.GetString2(249204)) = _constructionHistory.Rows(intRow)(StringTable.GetString2(249208))

                    REM // store current ID....
                    intCurrentID = CInt(_constructionHistory.Rows(intRow)(StringTable.GetString2(249212)))
                Else
                    REM // enter blank data for current row since we already have some data for this specific active/inactive date range....
                    rowReport(StringTable.GetString2(249216)) = ""
                    rowReport(StringTable.GetString2(249220)) = ""
                    rowReport(StringTable.GetString2(249224)) = ""
                    rowReport(StringTable.GetString2(249228)) = ""
                    rowReport(StringTable.GetString2(249232)) = ""
                    rowReport(StringTable.GetString2(249236)) = ""
                    rowReport(StringTable.GetString2(249240)) = ""
                    rowReport(StringTable.GetString2(249244)) = Format(Val(_constructionHistory.Rows(intRow)(StringTable.GetString2(249248))), AppState.AmountFormat)
                    rowReport(StringTable.GetString2(249252)) = _constructionHistory.Rows(intRow)(StringTable.GetString2(249256))
                End If
                REM // We need to use the Val function here as some people enter nothing into 
                REM // the Historical Rate field thus we get an exception about a null value....
                _totalAmount = _totalAmount + Val(_constructionHistory.Rows(intRow)(StringTable.GetString2(249260)))

                REM // add new row to data table....
                _reportTable.Rows.Add(rowReport)
            Next

            For intRow As Integer = 0 To _developerHistory.Rows.Count - 1
                REM // add new row and assign data....
                rowReport = _reportTable.NewRow()

                REM // populate new row with appropriate building data....
                If intRow = 0 Or intCurrentID <> _developerHistory.Rows(intRow)(StringTable.GetString2(249264)) Then
                    If intRow = 0 Then
                        rowReport(StringTable.GetString2(249268)) = StringTable.GetString2(249272)
                    Else
                        rowReport(StringTable.GetString2(249276)) = ""
                    End If
                    rowReport(StringTable.GetString2(249280)) = _developerHistory.Rows(intRow)(StringTable.GetString2(249284))
                    rowReport(StringTable.GetString2(249288)) = CDate(_developerHistory.Rows(intRow)(StringTable.GetString2(249292))).ToShortDateString
                    rowReport(StringTable.GetString2(249296)) = CDate(_developerHistory.Rows(intRow)(StringTable.GetString2(249300))).ToShortDateString
                    rowReport(StringTable.GetString2(249304)) = _developerHistory.Rows(intRow)(StringTable.GetString2(249308))
                    rowReport(StringTable.GetString2(249312)) = _developerHistory.Rows(intRow)(StringTable.GetString2(249316))
                    rowReport(StringTable.GetString2(249320)) = Format(Val(_developerHistory.Rows(intRow)(StringTable.GetString2(249324))), AppState.AmountFormat)
                    rowReport(StringTable.GetString2(249328)) = Format(Val(_developerHistory.Rows(intRow)(StringTable.GetString2(249332))), AppState.AmountFormat)
                    rowReport(StringTable.GetString2(249336)) = _developerHistory.Rows(intRow)(StringTable.GetString2(249340))

                    REM // store current ID....
                    intCurrentID = CInt(_developerHistory.Rows(intRow)(StringTable.GetString2(249344)))
                Else
                    REM // enter blank data for current row since we already have some data for this specific active/inactive date range....
                    rowReport(StringTable.GetString2(249348)) = ""
                    rowReport(StringTable.GetString2(249352)) = ""
                    rowReport(StringTable.GetString2(249356)) = ""
                    rowReport(StringTable.GetString2(249360)) = ""
                    rowReport(StringTable.GetString2(249364)) = ""
                    rowReport(StringTable.GetString2(249368)) = ""
                    rowReport(StringTable.GetString2(249372)) = ""
                    rowReport(StringTable.GetString2(249376)) = Format(Val(_developerHistory.Rows(intRow)(StringTable.GetString2(249380))), AppState.AmountFormat)
                    rowReport(StringTable.GetString2(249384)) = _developerHistory.Rows(intRow)(StringTable.GetString2(249388))
                End If
                REM // We need to use the Val function here as some people enter nothing into 
                REM // the Historical Rate field thus we get an exception about a null value....
                _totalAmount = _totalAmount + Val(_developerHistory.Rows(intRow)(StringTable.GetString2(249392)))

                REM // add new row to data table....
                _reportTable.Rows.Add(rowReport)
            Next

            For intRow As Integer = 0 To _titleOwnerHistory.Rows.Count - 1
                REM // add new row and assign data....
                rowReport = _reportTable.NewRow()

                REM // populate new row with appropriate building data....
                If intRow = 0 Or intCurrentID <> _titleOwnerHistory.Rows(intRow)(StringTable.GetString2(249396)) Then
                    If intRow = 0 Then
                        rowReport(StringTable.GetString2(249400)) = StringTable.GetString2(249404)
                    Else
                        rowReport(StringTable.GetString2(249408)) = ""
                    End If
                    rowReport(StringTable.GetString2(249412)) = _titleOwnerHistory.Rows(intRow)(StringTable.GetString2(249416))
                    rowReport(StringTable.GetString2(249420)) = CDate(_titleOwnerHistory.Rows(intRow)(StringTable.GetString2(249424))).ToShortDateString
                    rowReport(StringTable.GetString2(249428)) = CDate(_titleOwnerHistory.Rows(intRow)(StringTable.GetString2(249432))).ToShortDateString
                    rowReport(StringTable.GetString2(249436)) = _titleOwnerHistory.Rows(intRow)(StringTable.GetString2(249440))
                    rowReport(StringTable.GetString2(249444)) = _titleOwnerHistory.Rows(intRow)(StringTable.GetString2(249448))
                    rowReport(StringTable.GetString2(249452)) = Format(Val(_titleOwnerHistory.Rows(intRow)(StringTable.GetString2(249456))), AppState.AmountFormat)
                    rowReport(StringTable.GetString2(249460)) = Format(Val(_titleOwnerHistory.Rows(intRow)(StringTable.GetString2(249464))), AppState.AmountFormat)
                    rowReport(StringTable.GetString2(249468)) = _titleOwnerHistory.Rows(intRow)(StringTable.GetString2(249472))

                    REM // store current ID....
                    intCurrentID = CInt(_titleOwnerHistory.Rows(intRow)(StringTable.GetString2(249476)))
                Else
                    REM // enter blank data for current row since we already have some data for this specific active/inactive date range....
                    rowReport(StringTable.GetString2(249480)) = ""
                    rowReport(StringTable.GetString2(249484)) = ""
                    rowReport(StringTable.GetString2(249488)) = ""
                    rowReport(StringTable.GetString2(249492)) = ""
                    rowReport(StringTable.GetString2(249496)) = ""
                    rowReport(StringTable.GetString2(249500)) = ""
                    rowReport(StringTable.GetString2(249504)) = ""
                    rowReport(StringTable.GetString2(249508)) = Format(Val(_titleOwnerHistory.Rows(intRow)(StringTable.GetString2(249512))), AppState.AmountFormat)
                    rowReport(StringTable.GetString2(249516)) = _titleOwnerHistory.Rows(intRow)(StringTable.GetString2(249520))
                End If
                REM // We need to use the Val function here as some people enter nothing into 
                REM // the Historical Rate field thus we get an exception about a null value....
                _totalAmount = _totalAmount + Val(_titleOwnerHistory.Rows(intRow)(StringTable.GetString2(249524)))

                REM // add new row to data table....
                _reportTable.Rows.Add(rowReport)
            Next

            ' The operator set has no ID grouping. Row 0 gets the section text and later rows
            ' leave that column blank, and the same columns are filled on every row.
            For intRow As Integer = 0 To _operatorHistory.Rows.Count - 1
                REM // add new row and assign data....
                rowReport = _reportTable.NewRow()

                REM // populate new row with appropriate building data....
                If intRow = 0 Then
                    rowReport(StringTable.GetString2(249528)) = StringTable.GetString2(249532)
                    rowReport(StringTable.GetString2(249536)) = ""
                    rowReport(StringTable.GetString2(249540)) = ""
                    rowReport(StringTable.GetString2(249544)) = ""
                    rowReport(StringTable.GetString2(249548)) = ""
                    rowReport(StringTable.GetString2(249552)) = _operatorHistory.Rows(intRow)(StringTable.GetString2(249556))
                    rowReport(StringTable.GetString2(249560)) = ""
                    rowReport(StringTable.GetString2(249564)) = Format(Val(_operatorHistory.Rows(intRow)(StringTable.GetString2(249568))), AppState.AmountFormat)
                    rowReport(StringTable.GetString2(249572)) = _operatorHistory.Rows(intRow)(StringTable.GetString2(249576))
                Else
                    rowReport(StringTable.GetString2(249580)) = ""
                    rowReport(StringTable.GetString2(249584)) = ""
                    rowReport(StringTable.GetString2(249588)) = ""
                    rowReport(StringTable.GetString2(249592)) = ""
                    rowReport(StringTable.GetString2(249596)) = ""
                    rowReport(StringTable.GetString2(249600)) = _operatorHistory.Rows(intRow)(StringTable.GetString2(249604))
                    rowReport(StringTable.GetString2(249608)) = ""
                    rowReport(StringTable.GetString2(249612)) = Format(Val(_operatorHistory.Rows(intRow)(StringTable.GetString2(249616))), AppState.AmountFormat)
                    rowReport(StringTable.GetString2(249620)) = _operatorHistory.Rows(intRow)(StringTable.GetString2(249624))
                End If
                REM // We need to use the Val function here as some people enter nothing into 
                REM // the Historical Rate field thus we get an exception about a null value....
                _totalAmount = _totalAmount + Val(_operatorHistory.Rows(intRow)(StringTable.GetString2(249628)))

                REM // add new row to data table....
                _reportTable.Rows.Add(rowReport)
            Next

            REM // add total row....
            rowReport = _reportTable.NewRow()
            rowReport(StringTable.GetString2(249632)) = StringTable.GetString2(249636)
            rowReport(StringTable.GetString2(249640)) = ""
            rowReport(StringTable.GetString2(249644)) = ""
            rowReport(StringTable.GetString2(249648)) = ""
            rowReport(StringTable.GetString2(249652)) = ""
            rowReport(StringTable.GetString2(249656)) = ""
            rowReport(StringTable.GetString2(249660)) = ""
            ' The total uses the same format pattern as the amount cells above it.
            rowReport(StringTable.GetString2(249664)) = Format(_totalAmount, AppState.AmountFormat)
            rowReport(StringTable.GetString2(249668)) = ""
            _reportTable.Rows.Add(rowReport)

            ' This is the row count after the total row is added, which is also the total row's
            ' grid index because of the one-row offset. With 8 header rows, 12 history rows and
            ' the total, Count is 21, the total sits at table index 20, and _totalRow is 21.
            _totalRow = _reportTable.Rows.Count
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(249672), ex.Message, "")
        End Try
    End Sub
    Private Sub BuildGridLayout()
        Dim intHeaderRow As Integer = 0
        Try
            ' Grid rows sit one below their report-table rows, because grid row 0 is hidden and
            ' data starts at grid row 1. Table rows 0 to 7 are the blank row, four header lines,
            ' the date-range line, one extra line and the column-title row, so the column titles
            ' land on grid row 8.
            intHeaderRow = 8
            With _grid
                ' Drawing is turned off during the rebuild and turned back on only after Refresh
                ' at the end.
                .AutoRedraw = False
                .Locked = False
                ' The grid is shrunk to a single cell first, so nothing from an earlier layout is
                ' left before it is resized.
                .Rows = 1
                .Cols = 1
                .NullText = ""
                .BackColorBkg = Color.White
                .GridColor = AppState.BorderColorPrimary
                .AllowUserReorderColumn = False
                .AllowUserResizing = FlexCell.ResizeEnum.None
                .Font = New Font(StringTable.GetString2(249676), .Font.Size, FontStyle.Regular)

                REM // define number of columns....
                .Cols = _reportTable.Columns.Count + 1 ' database layout column count
                ' There is one extra row for the same reason: grid row 0 is hidden.
                .Rows = _reportTable.Rows.Count + 1 ' add one for newly added extra row
                For intRow As Integer = 1 To _reportTable.Rows.Count()
                    REM // setup the new grid layout....
                    For intColumn As Integer = 1 To _reportTable.Columns.Count()
                        REM // set cell font....
                        .Cell(intRow, intColumn).Font = New Font(StringTable.GetString2(249680), .Font.Size, FontStyle.Regular)

                        REM // adjust starting rows accordingly....
                        If intRow > intHeaderRow Then
                            REM // fills our table layout with data from the corresponding data table....
                            .Cell(intRow, intColumn).Text = IIf(IsDBNull(_reportTable.Rows(intRow - 1).Item(intColumn - 1)), AppState.AmountFormat, _reportTable.Rows(intRow - 1).Item(intColumn - 1))
                        ElseIf intRow = intHeaderRow - 1 Then
                            REM // do nothing for this row....
                            .Cell(intRow, intColumn).Text = ""
                        Else
                            .Cell(intRow, intColumn).Text = IIf(IsDBNull(_reportTable.Rows(intRow - 1).Item(intColumn - 1)), "", _reportTable.Rows(intRow - 1).Item(intColumn - 1))
                        End If

                        REM // perform adjustments to cells at certain locations....
                        If intColumn = 2 AndAlso (AppState.headerText1 = "" And intRow = 2 Or AppState.CurrentUser = "" And intRow = 3 Or AppState.ContactInfo = "" And intRow = 4 Or AppState.CurrentModule = "" And intRow = 5) Then
                            .Cell(intRow, intColumn).Text = ""
                        End If

                        REM // alignment adjustments to certain layout rows....
                        If intRow = intHeaderRow Then
                            .Cell(intRow, intColumn).Alignment = FlexCell.AlignmentEnum.CenterCenter
                        End If
                    Next

                    REM // rows to align....
                    If intRow > intHeaderRow Then
                        REM // see above for new row addition perform alignment of text....
                        .Cell(intRow, 3).Alignment = FlexCell.AlignmentEnum.CenterCenter
                        .Cell(intRow, 4).Alignment = FlexCell.AlignmentEnum.CenterCenter
                        .Cell(intRow, 5).Alignment = FlexCell.AlignmentEnum.CenterCenter
                        .Cell(intRow, 6).Alignment = FlexCell.AlignmentEnum.CenterCenter
                        .Cell(intRow, 7).Alignment = FlexCell.AlignmentEnum.LeftCenter
                        .Cell(intRow, 8).Alignment = FlexCell.AlignmentEnum.RightCenter
                        .Cell(intRow, 9).Alignment = FlexCell.AlignmentEnum.RightCenter
                        .Cell(intRow, 10).Alignment = FlexCell.AlignmentEnum.LeftCenter
                    End If
                Next

                REM // hide columns which are not needed....
                .Row(0).Visible = False
                ' Columns 0 and 1 are hidden. Column 1 holds the first report-table column.
                .Column(0).Visible = False
                .Column(1).Visible = False

                REM // set fixed row number to 7....
                .FixedRows = 7

                REM // Change the color of the fixed rows....
                .CellBorderColorFixed = Color.White
                .BackColorFixed = Color.White
                .BackColorFixedSel = Color.White

                REM // merge cells....
                .Range(2, 1, 2, .Cols - 1).Merge()
                .Range(3, 1, 3, .Cols - 1).Merge()
                .Range(4, 1, 4, .Cols - 1).Merge()
                .Range(5, 1, 5, .Cols - 1).Merge()
                .Range(6, 1, 6, .Cols - 1).Merge()
                .Range(7, 1, 7, .Cols - 1).Merge()
                REM --- merge cells for total amount column
                .Range(_totalRow, 2, _totalRow, 3).Merge()

                REM // set row heights....
                .Row(intHeaderRow).Height = 40
                .Row(2).Height = 54

                REM // font settings....
                .Range(2, 1, 2, .Cols - 2).Font = New Font(StringTable.GetString2(249684), 15, FontStyle.Bold)
                .Range(3, 1, 3, .Cols - 2).Font = New Font(StringTable.GetString2(249688), 10, FontStyle.Regular)
                .Range(4, 1, 4, .Cols - 2).Font = New Font(StringTable.GetString2(249692), 10, FontStyle.Regular)
                .Range(5, 1, 5, .Cols - 2).Font = New Font(StringTable.GetString2(249696), 10, FontStyle.Regular)
                .Range(6, 1, 6, .Cols - 2).Font = New Font(StringTable.GetString2(249700), 10, FontStyle.Bold)
                .Range(_totalRow, 1, _totalRow, .Cols - 1).Font = New Font(StringTable.GetString2(249704), .Font.Size, FontStyle.Bold)

                REM // set text alignment....
                .Range(2, 2, 2, .Cols - 2).Alignment = FlexCell.AlignmentEnum.LeftCenter
                .Range(3, 2, 3, .Cols - 2).Alignment = FlexCell.AlignmentEnum.LeftCenter
                .Range(4, 2, 4, .Cols - 2).Alignment = FlexCell.AlignmentEnum.LeftCenter
                .Range(5, 2, 5, .Cols - 2).Alignment = FlexCell.AlignmentEnum.LeftCenter
                .Range(6, 2, 6, .Cols - 2).Alignment = FlexCell.AlignmentEnum.LeftCenter
                .Range(_totalRow, 2, _totalRow, 2).Alignment = FlexCell.AlignmentEnum.CenterCenter

                REM // wrap appropriate grid cells which have a wrap property....
                For intColumn As Integer = 1 To .Cols - 2
                    ' Each range spans two rows and two columns, so the wrap also reaches the
                    ' first data row.
                    .Range(intHeaderRow, intColumn, intHeaderRow + 1, intColumn + 1).WrapText = True
                Next

                ' This runs only when the grid has rows below the total row.
                If .Rows - 1 > _totalRow Then
                    .Cell(_totalRow + 1, 1).Text = StringTable.GetString2(249708)
                    .Range(_totalRow + 1, 1, _totalRow + 1, .Cols - 1).Merge()
                End If

                REM // freeze various rows....
                .FrozenRows = 2

                REM // adjust column widths....
                .Column(2).Width = 100
                .Column(3).Width = 100
                .Column(4).Width = 75
                .Column(5).Width = 75
                .Column(6).Width = 130
                .Column(7).Width = 200
                .Column(8).Width = 100
                .Column(9).Width = 150
                .Column(10).Width = 100

                REM // set column headings....
                .Cell(intHeaderRow, 2).Text = StringTable.GetString2(249712)
                .Cell(intHeaderRow, 3).Text = StringTable.GetString2(249716)
                .Cell(intHeaderRow, 4).Text = StringTable.GetString2(249720)
                .Cell(intHeaderRow, 5).Text = StringTable.GetString2(249724)
                ' The heading joins AppState.AppName with the text around it, so it changes with
                ' that value.
                .Cell(intHeaderRow, 6).Text = AppState.AppName & StringTable.GetString2(249728) & AppState.AppName & StringTable.GetString2(249732)
                .Cell(intHeaderRow, 7).Text = AppState.MessageTokenOne & StringTable.GetString2(249736)
                .Cell(intHeaderRow, 8).Text = StringTable.GetString2(249740)
                .Cell(intHeaderRow, 9).Text = StringTable.GetString2(249744)
                .Cell(intHeaderRow, 10).Text = StringTable.GetString2(249748)

                REM // fill grid cells....
                For intColumn As Integer = 1 To .Cols - 1
                    REM // set font....
                    .Cell(intHeaderRow, intColumn).Font = New Font(StringTable.GetString2(249752), .Font.Size, FontStyle.Bold)
                Next

                REM // lock grid again for user update....
                .Locked = True
                REM // refresh grid....
                .Refresh()
                REM // enable auto redraw....
                .AutoRedraw = True
            End With
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(249756), ex.Message, "")
        End Try
    End Sub
End Class
