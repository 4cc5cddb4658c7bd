' Builds the display settings and the DataTable for three reports, chosen by an index from 0 to 2:
' a maintenance list, a tax list and a statistics list. A caller first calls Load with the index
' to set column widths, merge count, visibility flags and title, and reads them through the
' properties. It then sets StartDate and EndDate and calls GetTable with the same index. For the
' tax and statistics reports, a caption dictionary and per-category flags are read from the
' database. The source table is then copied into a new table, some columns are dropped by name,
' and numeric column names are replaced with captions. Each private step catches its own errors
' and reports them through AppState.HandleError without rethrowing, so the caller may get a stale
' table or Nothing.
Imports System.Data.SqlClient

''' <summary>
'''由於客戶常要求依實施單位顯示不同欄位
''' 此類別存放報表所需的相關屬性及方法，利於日後新增資料欄位
''' </summary>
''' <remarks>依實施單位顯示不同欄位</remarks>
Public Class ReportDataLoader

#Region "儲存所需變數及屬性"

    Private mstrFilePath As String = ""

    ''' <summary>
    ''' Holds the last table built; GetTable hands out this shared reference. Index 0 clears it
    ''' before building, while indexes 1 and 2 replace it only once the copy step starts.
    ''' </summary>
    Private mdtblList As DataTable

    ''' <summary>
    ''' 查詢之起始日期-結案歸檔日期-起
    ''' </summary>
    ''' <remarks></remarks>
    Private mdateStart As Date

    ''' <summary>
    ''' 查詢之起始日期-結案歸檔日期-迄
    ''' </summary>
    ''' <remarks></remarks>
    Private mdateEnd As Date

    ''' <summary>
    ''' 器材維護報表-隱藏欄位索引
    ''' </summary>
    ''' <remarks></remarks>
    Private mdicInvisibleColumIDs As Dictionary(Of Integer, Integer)

    ''' <summary>
    ''' 器材維護報表-欄位寬度
    ''' </summary>
    Private mdicColumnWidth As Dictionary(Of Integer, Integer)

    ''' <summary>
    ''' 要合併之欄數
    ''' </summary>
    Private mintUnitMergeCnt As Integer

    ''' <summary>
    ''' 此報表是否要顯示單位欄位
    ''' </summary>
    Private mblnShowUnit As Boolean

    ''' <summary>
    ''' 此報表是否要顯示各欄統計數
    ''' </summary>
    Private mblnShowStat As Boolean

    ''' <summary>
    ''' 是否顯示機組數欄位
    ''' </summary>
    Private mblnShowUnitCnt As Boolean

    ''' <summary>
    ''' Each Load index sets this to the same fixed text; it is exposed through Title.
    ''' </summary>
    Private mstrTitle As String

    ''' <summary>
    ''' 色關燈欄位
    ''' </summary>
    Private mdicColGridDisp As Dictionary(Of Integer, String)

    ''' <summary>
    ''' True only when category 0 or 1 has records in the date range; category 2 never sets it. It
    ''' decides whether the transfer methods check the per-category removals at all.
    ''' </summary>
    Private mblnHasSpecial As Boolean

    ''' <summary>
    ''' These flags start False and are reset before each tax or statistics report run.
    ''' </summary>
    Private mblnType0Exists As Boolean = False

    Private mblnType1Exists As Boolean = False

    Private mblnType2Exists As Boolean = False

    ''' <summary>
    ''' Read only when mblnType0Exists is True; a True value keeps that category's column in the
    ''' output.
    ''' </summary>
    Private mblnType0Valid As Boolean

    Private mblnType1Valid As Boolean

    ''' <summary>
    ''' Maps numeric column names to captions. Keys -1, -2 and -3 hold AppState fallback captions
    ''' and the rest come from the database; it is rebuilt on every tax or statistics run and read
    ''' by both transfer methods.
    ''' </summary>
    Private mdicColumnNames As Dictionary(Of Integer, String)

#End Region

#Region "儲存所須之屬性"

    ''' <summary>
    ''' 查詢之起始日期-結案歸檔日期-起
    ''' </summary>
    Public Property StartDate() As Date
        Get
            Return mdateStart
        End Get
        Set(ByVal value As Date)
            mdateStart = value
        End Set
    End Property

    ''' <summary>
    ''' 查詢之起始日期-結案歸檔日期-迄
    ''' </summary>
    Public Property EndDate() As Date
        Get
            Return mdateEnd
        End Get
        Set(ByVal value As Date)
            mdateEnd = value
        End Set
    End Property

    ''' <summary>
    ''' 器材維護報表-隱藏欄位索引
    ''' </summary>
    ''' <remarks></remarks>
    Public Property InvisibleColumnIds() As Dictionary(Of Integer, Integer)
        Get
            ' Load replaces this with a new empty dictionary and no index adds entries, so
            ' anything assigned here is discarded by the next Load.
            Return mdicInvisibleColumIDs
        End Get
        Set(ByVal pdicInvisibleColumIDs As Dictionary(Of Integer, Integer))
            mdicInvisibleColumIDs = pdicInvisibleColumIDs
        End Set
    End Property

    ''' <summary>
    ''' 器材維護報表-欄位寬度
    ''' </summary>
    ''' <remarks></remarks>
    Public Property ColumnWidths() As Dictionary(Of Integer, Integer)
        Get
            ' Load also replaces this dictionary, so widths assigned through the setter last only
            ' until the next Load.
            Return mdicColumnWidth
        End Get
        Set(ByVal pdicColumnWidth As Dictionary(Of Integer, Integer))
            mdicColumnWidth = pdicColumnWidth
        End Set
    End Property

    ''' <summary>
    ''' 要合併之欄數
    ''' </summary>
    ''' <remarks></remarks>
    Public Property ViewMode() As Integer
        Get
            ' Returns the merge count, which Load sets to 2, 3 or 4 for indexes 0, 1 and 2.
            Return mintUnitMergeCnt
        End Get
        Set(ByVal value As Integer)
            mintUnitMergeCnt = value
        End Set
    End Property

    ''' <summary>
    ''' 此報表是否要顯示單位欄位
    ''' </summary>
    Public Property IsVisible() As Boolean
        Get
            ' Returns the unit-column flag, which Load sets to True for all three indexes.
            Return mblnShowUnit
        End Get
        Set(ByVal value As Boolean)
            mblnShowUnit = value
        End Set
    End Property

    ''' <summary>
    ''' 此報表是否要顯示各欄統計數
    ''' </summary>
    Public Property IsEditable() As Boolean
        Get
            ' Returns the column-statistics flag: True after Load with index 0 or 1, False after
            ' index 2.
            Return mblnShowStat
        End Get
        Set(ByVal value As Boolean)
            mblnShowStat = value
        End Set
    End Property

    ''' <summary>
    ''' 是否顯示機組數欄位
    ''' </summary>
    Public Property IsExported() As Boolean
        Get
            ' Returns the unit-count flag, which Load sets to False for every index.
            Return mblnShowUnitCnt
        End Get
        Set(ByVal value As Boolean)
            mblnShowUnitCnt = value
        End Set
    End Property

    Public Property Title() As String
        Get
            Return mstrTitle
        End Get
        Set(ByVal value As String)
            mstrTitle = value
        End Set
    End Property

    ''' <summary>
    ''' 色關燈欄位
    ''' </summary>
    Public Property ExtraColumnNames() As Dictionary(Of Integer, String)
        Get
            ' Only Load with index 1 assigns this, with the single key 2. Other indexes leave the
            ' previous dictionary in place, or Nothing if it was never set.
            Return mdicColGridDisp
        End Get
        Set(ByVal value As Dictionary(Of Integer, String))
            mdicColGridDisp = value
        End Set
    End Property

    ''' <summary>
    ''' Indexes 0 to 2 match those in Load. A failed maintenance build (index 0) gives Nothing. For
    ''' any other index, or when the tax or statistics build fails, the caller gets whatever table
    ''' was built last, or Nothing.
    ''' </summary>
    Public Sub GetTable(ByRef pdtgListTable As DataTable, ByVal pintTitleIndex As Integer)

        Try

            Select Case pintTitleIndex
                Case 0
                    mfunSetComponentMaintenList()
                Case 1
                    mfunSetTaxReportList()
                Case 2
                    mfunSetComponentMaintenStatisticsList()
            End Select

            ' The caller gets the same object that mdtblList refers to. A later rebuild points the
            ' field at a new table but leaves the caller's reference on the old one.
            pdtgListTable = mdtblList

        Catch ex As Exception

            AppState.HandleError(mstrFilePath & "", ex.Message, "")

        End Try

    End Sub

    Public Sub Load(ByVal pintTitleIndex As Integer)

        Try
            ' An index outside 0 to 2 leaves every setting as it was.
            Select Case pintTitleIndex
                Case 0  '器材維護總表
                    mfunSetComponentMaintenReportInfo()
                Case 1
                    mfunSetTaxReportInfo()
                Case 2
                    mfunSetComponentMaintenStatisticsInfo()
            End Select
        Catch ex As Exception
            AppState.HandleError(mstrFilePath & "", ex.Message, "")
        End Try

    End Sub

    Private Sub mfunSetComponentMaintenReportInfo()

        Try
            ' Fresh dictionaries keep widths from an earlier index from carrying over; here only
            ' column 1 gets width 70.
            mdicColumnWidth = New Dictionary(Of Integer, Integer)
            mdicInvisibleColumIDs = New Dictionary(Of Integer, Integer)

            mdicColumnWidth.Clear()
            mdicInvisibleColumIDs.Clear()

            '欄位寬度
            mdicColumnWidth.Add(1, 70)
            mintUnitMergeCnt = 2

            '顯示欄位
            mblnShowUnit = True
            mblnShowStat = True
            mblnShowUnitCnt = False

            mstrTitle = ""

        Catch ex As Exception
            AppState.HandleError(mstrFilePath & "", ex.Message, "")
        End Try


    End Sub

    Private Sub mfunSetComponentMaintenList()
        Dim clsReport As DailyReport3 = Nothing

        Try

            ' Cleared first so that a failing GetReport leaves Nothing rather than the previous
            ' report's table.
            mdtblList = Nothing
            clsReport = New DailyReport3
            ' This path passes the Date values themselves, while the other two paths pass text.
            mdtblList = clsReport.GetReport(mdateStart, mdateEnd)

        Catch ex As Exception

            AppState.HandleError(mstrFilePath & "", ex.Message, "")

        Finally
            If clsReport IsNot Nothing Then
                clsReport = Nothing
            End If
        End Try


    End Sub

    Private Sub mfunSetComponentMaintenStatisticsInfo()

        Try
            ' Fresh dictionaries for the statistics layout: only column 3 gets a width, 120, and
            ' the merge count becomes 4.
            mdicColumnWidth = New Dictionary(Of Integer, Integer)
            mdicInvisibleColumIDs = New Dictionary(Of Integer, Integer)

            mdicColumnWidth.Clear()
            mdicInvisibleColumIDs.Clear()

            '欄位寬度
            mdicColumnWidth.Add(3, 120)
            mintUnitMergeCnt = 4

            '顯示欄位
            mblnShowUnit = True
            mblnShowStat = False
            mblnShowUnitCnt = False

            mstrTitle = ""

        Catch ex As Exception
            AppState.HandleError(mstrFilePath & "", ex.Message, "")
        End Try

    End Sub

    Private Sub mfunSetComponentMaintenStatisticsList()
        Dim dtblSource As DataTable
        Dim clsReport As TaxSummaryReport = Nothing
        Dim strStartDate As String = ""
        Dim strEndDate As String = ""

        Try

            ' These formatted strings go only to the category check; the source query below
            ' receives the plain CStr text of the dates.
            strStartDate = DateFormatting.FormatDate(CStr(mdateStart), False, True, True)
            strEndDate = DateFormatting.FormatDate(CStr(mdateEnd), False, True, True)
            clsReport = New TaxSummaryReport
            dtblSource = clsReport.GetReport(CStr(mdateStart), CStr(mdateEnd), 2)
            ' The captions and category flags must be loaded before mfunTransferListData runs,
            ' because it reads mdicColumnNames and the flags.
            mfunLoadColumnNames()
            mfunCheckSpecialTypes(strStartDate, strEndDate)
            mfunTransferListData(dtblSource)

        Catch ex As Exception

            AppState.HandleError(mstrFilePath & "", ex.Message, "")

        Finally
            If clsReport IsNot Nothing Then
                clsReport = Nothing
            End If
        End Try

    End Sub

    Private Sub mfunTransferListData(ByVal pdtblSource As DataTable)
        Dim drNew, drSource As DataRow
        Dim strColName As String = ""
        Dim intCol, intRow, intField, intIdx As Integer

        Try
            ' Starts a new table with one extra leading column, then copies every source row field
            ' by field using column names, so the copied columns keep their names and order. An
            ' empty source gives a table with columns but no rows.
            mdtblList = New DataTable
            mdtblList.Columns.Clear()
            With mdtblList.Columns
                .Add("")
                For intCol = 0 To pdtblSource.Columns.Count - 1
                    .Add(pdtblSource.Columns(intCol).ColumnName)
                Next
            End With

            For intRow = 0 To pdtblSource.Rows.Count - 1
                drSource = pdtblSource.Rows(intRow)
                drNew = mdtblList.NewRow()
                For intField = 0 To pdtblSource.Columns.Count - 1
                    strColName = pdtblSource.Columns(intField).ColumnName
                    drNew(strColName) = drSource(strColName)
                Next
                mdtblList.Rows.Add(drNew)
            Next

            ' Remove throws ArgumentException when the name is absent. The Catch then ends the
            ' method with renaming skipped, and mdtblList keeps the partly processed table.
            mdtblList.Columns.Remove("")
            mdtblList.Columns.Remove("")

            ' A category column is dropped only when that category has records in the range but
            ' mfunHasValidRecords found none. If the category has no records, its column stays.
            If mblnHasSpecial Then
                If mblnType0Exists AndAlso Not mblnType0Valid Then
                    mdtblList.Columns.Remove("")
                End If
                If mblnType1Exists AndAlso Not mblnType1Valid Then
                    mdtblList.Columns.Remove("")
                End If
            End If

            ' The first four columns keep their names. From index 4 on, Val reads the leading
            ' digits of the name: a column named "7" takes the caption stored under key 7, and a
            ' name with no leading digits gives 0.
            For intIdx = 4 To mdtblList.Columns.Count - 1
                strColName = mdtblList.Columns(intIdx).ColumnName
                If mdicColumnNames.ContainsKey(CInt(Val(strColName))) Then
                    mdtblList.Columns(intIdx).ColumnName = mdicColumnNames(CInt(strColName))
                ElseIf strColName.Trim() = "" Then
                    ' The fallback names come from the AppState captions stored under keys -1, -2
                    ' and -3.
                    mdtblList.Columns(intIdx).ColumnName = mdicColumnNames(-1) & ""
                ElseIf strColName.Trim() = "" Then
                    mdtblList.Columns(intIdx).ColumnName = mdicColumnNames(-2) & ""
                ElseIf strColName.Trim() = "" Then
                    mdtblList.Columns(intIdx).ColumnName = mdicColumnNames(-3) & ""
                End If
            Next

        Catch ex As Exception
            AppState.HandleError(mstrFilePath & "", ex.Message, "")
        End Try

    End Sub

    Private Sub mfunSetTaxReportInfo()

        Try
            ' The tax layout gives column 1 width 70 and a merge count of 3.
            mdicColumnWidth = New Dictionary(Of Integer, Integer)
            mdicInvisibleColumIDs = New Dictionary(Of Integer, Integer)

            mdicColumnWidth.Clear()
            mdicInvisibleColumIDs.Clear()

            '欄位寬度
            mdicColumnWidth.Add(1, 70)
            mintUnitMergeCnt = 3

            ' Rebuilt on each tax Load, so it holds only key 2.
            mdicColGridDisp = New Dictionary(Of Integer, String)
            mdicColGridDisp.Clear()
            mdicColGridDisp.Add(2, "")

            '顯示欄位
            mblnShowUnit = True
            mblnShowStat = True
            mblnShowUnitCnt = False

            mstrTitle = ""

        Catch ex As Exception
            AppState.HandleError(mstrFilePath & "", ex.Message, "")
        End Try

    End Sub

    Private Sub mfunSetTaxReportList()
        Dim dtblSource As DataTable
        Dim clsBuilder As TaxReportBuilder2
        Dim strStartDate As String = ""
        Dim strEndDate As String = ""

        clsBuilder = Nothing

        Try

            clsBuilder = New TaxReportBuilder2
            ' Unlike the statistics path, the formatted strings go both to the category check and
            ' to BuildReport. Captions and flags are loaded before the source is built.
            strStartDate = DateFormatting.FormatDate(CStr(mdateStart), False, True, True)
            strEndDate = DateFormatting.FormatDate(CStr(mdateEnd), False, True, True)
            mfunLoadColumnNames()
            mfunCheckSpecialTypes(strStartDate, strEndDate)
            dtblSource = clsBuilder.BuildReport(strStartDate, strEndDate, 2)
            mfunTransferTaxListData(dtblSource)

        Catch ex As Exception

            AppState.HandleError(mstrFilePath & "", ex.Message, "")

        Finally
            If clsBuilder IsNot Nothing Then
                clsBuilder = Nothing
            End If
        End Try

    End Sub

    Private Sub mfunLoadColumnNames()
        Dim cmd As SqlCommand
        Dim rdr As SqlDataReader
        Dim strSql As String = ""

        cmd = Nothing
        rdr = Nothing

        Try
            ' The three fallback captions go in first and the database rows after. A duplicate
            ' key, or a row key of -1, -2 or -3, makes Add throw; the Catch then leaves the
            ' dictionary with the entries read so far.
            mdicColumnNames = New Dictionary(Of Integer, String)
            mdicColumnNames.Clear()
            With mdicColumnNames
                .Add(-1, AppState.ExportFileName)
                .Add(-2, AppState.CodeTitle)
                .Add(-3, AppState.CodeKey)
            End With

            strSql = ""
            cmd = New SqlCommand
            With cmd
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = strSql
                .Connection = AppState.DbConnection
                rdr = .ExecuteReader()
            End With

            ' An empty result leaves only the three fallback entries.
            If rdr.HasRows Then
                While rdr.Read()
                    With mdicColumnNames
                        .Add(CInt(rdr("")), CStr(rdr("")))
                    End With
                End While
            End If

            rdr.Close()

        Catch ex As Exception
            AppState.HandleError(mstrFilePath & "", ex.ToString(), strSql)
        Finally
            ' Closes the reader when the Try exits before its own Close.
            If Not IsNothing(rdr) Then
                If Not rdr.IsClosed Then
                    rdr.Close()
                End If
                rdr = Nothing
            End If
            cmd = Nothing
        End Try

    End Sub

    Private Sub mfunCheckSpecialTypes(ByVal pstrStartDate As String, ByVal pstrEndDate As String)
        Dim strSql As String = ""

        Try
            ' These flags are cleared before each run because the checks below only ever set
            ' them to True. Without the reset, a category found in an earlier date range would
            ' still count as present.
            mblnType0Valid = False
            mblnType0Exists = False
            mblnHasSpecial = False
            mblnType1Exists = False
            mblnType2Exists = False
            mblnType1Valid = False
            ' Counts category 0 records in the range; a count above zero marks the category as
            ' present and triggers the validity query.
            strSql = "" & CStr(0) & "" & pstrStartDate & "" & pstrEndDate & ""
            ' Validity is only queried when the category has at least one record in the range.
            ' Otherwise the Valid flag stays False.
            If DatabaseModule.QueryInt("", strSql) > 0 Then
                mblnHasSpecial = True
                mblnType0Exists = True
                mblnType0Valid = mfunHasValidRecords(0, pstrStartDate, pstrEndDate)
            End If

            strSql = "" & CStr(1) & "" & pstrStartDate & "" & pstrEndDate & ""
            If DatabaseModule.QueryInt("", strSql) > 0 Then
                mblnType1Exists = True
                mblnHasSpecial = True
                mblnType1Valid = mfunHasValidRecords(1, pstrStartDate, pstrEndDate)
            End If

            ' Category 2 sets only its own Exists flag, not mblnHasSpecial or any validity flag.
            strSql = "" & CStr(2) & "" & pstrStartDate & "" & pstrEndDate & ""
            If DatabaseModule.QueryInt("", strSql) > 0 Then
                mblnType2Exists = True
            End If

        Catch sqlEx As SqlException
            AppState.HandleError(mstrFilePath & "", sqlEx.Message, strSql)
        Catch ex As Exception
            AppState.HandleError(mstrFilePath & "", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Runs a parameterized query with the category, the date range and the formatted
    ''' AppState.ReferenceDate, and returns True when at least one row comes back. Any error returns
    ''' False, so an existing category's column is then dropped.
    ''' </summary>
    Private Function mfunHasValidRecords(ByVal pintType As Integer, ByVal pstrStartDate As String, ByVal pstrEndDate As String) As Boolean
        Dim blnResult As Boolean
        Dim cmd As SqlCommand
        Dim rdr As SqlDataReader
        Dim strSql As String = ""

        cmd = Nothing
        rdr = Nothing
        blnResult = False

        Try
            strSql = ""
            cmd = New SqlCommand
            With cmd
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = strSql
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue("", pintType)
                .Parameters.AddWithValue("", pstrStartDate)
                .Parameters.AddWithValue("", pstrEndDate)
                .Parameters.AddWithValue("", DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                rdr = .ExecuteReader()
            End With

            ' Only whether rows exist matters; no row is read.
            blnResult = rdr.HasRows
            rdr.Close()
            Return blnResult

        Catch ex As Exception
            AppState.HandleError(mstrFilePath & "", ex.ToString(), strSql)
            Return blnResult
        Finally
            If Not IsNothing(rdr) Then
                If Not rdr.IsClosed Then
                    rdr.Close()
                End If
                rdr = Nothing
            End If
            cmd = Nothing
        End Try

    End Function

    Private Sub mfunTransferTaxListData(ByVal pdtblSource As DataTable)
        Dim drNew, drSource As DataRow
        Dim strColName As String = ""
        Dim intCol, intRow, intField, intIdx As Integer

        Try
            ' Copies in the same way as mfunTransferListData, but three fixed columns are removed
            ' and renaming starts at index 2.
            mdtblList = New DataTable
            mdtblList.Columns.Clear()
            With mdtblList.Columns
                .Add("")
                For intCol = 0 To pdtblSource.Columns.Count - 1
                    .Add(pdtblSource.Columns(intCol).ColumnName)
                Next
            End With

            For intRow = 0 To pdtblSource.Rows.Count - 1
                drSource = pdtblSource.Rows(intRow)
                drNew = mdtblList.NewRow()
                For intField = 0 To pdtblSource.Columns.Count - 1
                    strColName = pdtblSource.Columns(intField).ColumnName
                    drNew(strColName) = drSource(strColName)
                Next
                mdtblList.Rows.Add(drNew)
            Next

            mdtblList.Columns.Remove("")
            mdtblList.Columns.Remove("")
            mdtblList.Columns.Remove("")

            If mblnHasSpecial Then
                If mblnType0Exists AndAlso Not mblnType0Valid Then
                    mdtblList.Columns.Remove("")
                End If
                If mblnType1Exists AndAlso Not mblnType1Valid Then
                    mdtblList.Columns.Remove("")
                End If
            End If

            ' The first two columns keep their names. From index 2, a column named "5" takes the
            ' caption stored under key 5 when that key exists.
            For intIdx = 2 To mdtblList.Columns.Count - 1
                strColName = mdtblList.Columns(intIdx).ColumnName
                ' The tests below still use strColName as read before this rename, so a matching
                ' branch below can overwrite the AppName-based name.
                If strColName = "" Then
                    mdtblList.Columns(intIdx).ColumnName = AppState.AppName & ""
                End If
                If mdicColumnNames.ContainsKey(CInt(Val(strColName))) Then
                    mdtblList.Columns(intIdx).ColumnName = mdicColumnNames(CInt(strColName))
                ElseIf strColName.Trim() = "" Then
                    ' This path uses only the -1 and -2 fallback captions; -3 is not used here.
                    mdtblList.Columns(intIdx).ColumnName = mdicColumnNames(-1)
                ElseIf strColName.Trim() = "" Then
                    mdtblList.Columns(intIdx).ColumnName = mdicColumnNames(-2)
                End If
            Next

        Catch ex As Exception
            AppState.HandleError(mstrFilePath & "", ex.Message, "")
        End Try

    End Sub

#End Region

End Class
