' Builds an eight-column DataTable report for one record. The header block comes first, then
' inventory-item, device and location sections read from the database, each closed by a count row,
' and finally a grand-total row. A separate function sends a FlexCell grid to a printer or to PDF.
' BuildReport runs the steps in a fixed order: CreateTable must run first because every other step
' adds rows to mReportTable. The section methods add their counts to the shared mItemCount, which
' AddTotal reads and then resets. Each step catches and reports its own errors, so one failing
' section does not stop the ones after it.
Imports System.Data.SqlClient
Imports FlexCell

Partial Public Class ReportGenerator
    ''' <summary>
    ''' Prefix for every error report in this class; each handler appends its own method-specific
    ''' resource string to it.
    ''' </summary>
    Private strClassName As String = Resources2.StringTable.GetString2(253304)

    ''' <summary>
    ''' Sole parameter of all three section queries, so it must be set before BuildReport; left at
    ''' 0, the queries filter on 0.
    ''' </summary>
    Private mRecordId As Int32 = 0
    ''' <summary>
    ''' PartyName, PartyCode, StartDate and EndDate are not sent to any query; they appear only in
    ''' the text lines written by AddHeader.
    ''' </summary>
    Private mPartyName As String = ""
    Private mPartyCode As String = ""
    Private mStartDate As Date
    Private mEndDate As Date

    ''' <summary>
    ''' Running total shared by the three section methods. Each adds its section count only after
    ''' all of its rows are written, so a section that throws midway adds nothing. AddTotal reads it
    ''' and then resets it.
    ''' </summary>
    Private mItemCount As Int32 = 0

    ''' <summary>
    ''' Recreated by each CreateTable call and handed to the caller as a reference by BuildReport,
    ''' so the caller's table and this field are the same object.
    ''' </summary>
    Private mReportTable As DataTable = Nothing

    Public Sub New()

    End Sub

#Region "Properties"

    ''' <summary>
    ''' The value set here is what all three section queries filter on.
    ''' </summary>
    Public Property RecordId As Int32
        Get
            Return mRecordId
        End Get
        Set(value As Int32)
            mRecordId = value
        End Set
    End Property

    Public Property PartyName As String
        Get
            Return mPartyName
        End Get
        Set(value As String)
            mPartyName = value
        End Set
    End Property

    Public Property PartyCode As String
        Get
            Return mPartyCode
        End Get
        Set(value As String)
            mPartyCode = value
        End Set
    End Property

    ''' <summary>
    ''' StartDate and EndDate are concatenated into the header as Date values, so their text follows
    ''' the default Date-to-String conversion; unset, they show the Date type's minimum value.
    ''' </summary>
    Public Property StartDate As Date
        Get
            Return mStartDate
        End Get
        Set(value As Date)
            mStartDate = value
        End Set
    End Property

    Public Property EndDate As Date
        Get
            Return mEndDate
        End Get
        Set(value As Date)
            mEndDate = value
        End Set
    End Property

#End Region

#Region "Helper Procedures"

    ''' <summary>
    ''' The steps must keep this order: CreateTable makes the table that the others fill, and
    ''' AddTotal needs the counts added by the three sections before it. Each step handles its own
    ''' exceptions, so the ByRef argument is normally assigned even when a section fails; that
    ''' section's rows are then missing or partial.
    ''' </summary>
    Public Sub BuildReport(ByRef rprtTable As DataTable)
        Try
            CreateTable()
            AddHeader()
            AddInventoryItems()
            AddDevices()
            AddLocations()
            AddTotal()
            ' Replaces the caller's reference with the internal table; a later BuildReport call
            ' builds a new table and leaves this one untouched.
            rprtTable = mReportTable
        Catch ex As Exception
            AppState.HandleError(Me.strClassName & Resources2.StringTable.GetString2(253308), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Columns are added by name only, so each is a String column; numeric tags and counts written
    ''' later are stored as text.
    ''' </summary>
    Private Sub CreateTable()
        ' Declared up front so that the Catch clause below reuses this local instead of declaring
        ' a new one.
        Dim ex As Exception = Nothing
        Try
            mReportTable = New DataTable
            With mReportTable.Columns
                .Add(Resources2.StringTable.GetString2(253312))
                .Add(Resources2.StringTable.GetString2(253316))
                .Add(Resources2.StringTable.GetString2(253320))
                .Add(Resources2.StringTable.GetString2(253324))
                .Add(Resources2.StringTable.GetString2(253328))
                .Add(Resources2.StringTable.GetString2(253332))
                .Add(Resources2.StringTable.GetString2(253336))
                .Add(Resources2.StringTable.GetString2(253340))
            End With
        Catch ex
            AppState.HandleError(Me.strClassName & Resources2.StringTable.GetString2(253344), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Groups the query rows by one column: each distinct key becomes one report row whose text
    ''' joins all values found for that key, and the joined text sets the row's quantity. A subtotal
    ''' row follows if any quantity was counted.
    ''' </summary>
    Private Sub AddInventoryItems()
        Dim cmdSqlCommmand As SqlCommand = Nothing
        Dim drWorkOrderInsert As DataRow = Nothing
        Dim drSqlReader As SqlClient.SqlDataReader = Nothing
        Dim dctInventory As Dictionary(Of String, String) = Nothing
        Dim strKey As String = ""
        Dim lint As Int32 = 0
        Dim itemCount As Int32 = 0
        Dim strSql As String = ""
        Try
            strSql = Resources2.StringTable.GetString2(253348)
            cmdSqlCommmand = New SqlCommand
            With cmdSqlCommmand
                .Parameters.Clear()
                ' The record id is bound as a parameter rather than built into the SQL text.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(253352), mRecordId)
                .CommandType = CommandType.Text
                .CommandText = strSql
                ' Runs on the application's shared connection, so this reader must be closed
                ' before the next section opens its own.
                .Connection = AppState.DbConnection
                drSqlReader = .ExecuteReader
            End With
            dctInventory = New Dictionary(Of String, String)
            dctInventory.Clear()
            If drSqlReader.HasRows Then
                Do While drSqlReader.Read
                    ' First sight of a key starts its entry with a prefix string plus the value;
                    ' later rows with the same key append a separator and their value to that
                    ' entry, so duplicate keys merge instead of throwing on Add.
                    If Not dctInventory.ContainsKey(drSqlReader.Item(Resources2.StringTable.GetString2(253356))) Then
                        dctInventory.Add(drSqlReader.Item(Resources2.StringTable.GetString2(253360)), Resources2.StringTable.GetString2(253364) & drSqlReader.Item(Resources2.StringTable.GetString2(253368)))
                    Else
                        dctInventory.Item(drSqlReader.Item(Resources2.StringTable.GetString2(253372))) = dctInventory.Item(drSqlReader.Item(Resources2.StringTable.GetString2(253376))) & Resources2.StringTable.GetString2(253380) & drSqlReader.Item(Resources2.StringTable.GetString2(253384))
                    End If
                Loop
            Else

            End If
            ' Closes the reader before any rows are built, freeing the shared connection for
            ' AddDevices and AddLocations.
            drSqlReader.Close()
            For Each strKey In dctInventory.Keys
                drWorkOrderInsert = mReportTable.NewRow
                ' Tags the row with its section's RowKind value; the header rows leave this column
                ' empty and the grand-total row uses -1.
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253388)) = Val(RowKind.ItemId)
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253392)) = Resources2.StringTable.GetString2(253396)
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253400)) = strKey
                ' strKey is reused to hold the joined value. The loop still walks the dictionary
                ' keys, but from here on strKey is no longer the key.
                strKey = dctInventory.Item(strKey)
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253404)) = strKey
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253408)) = ""
                ' Counts pipe-separated pieces in the joined text. For example, "A|B|C" gives 3,
                ' and a value with no pipe counts as 1.
                lint = strKey.Split("|"c).Length
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253412)) = IIf(lint = 0, 1, lint)
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253416)) = ""
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253420)) = ""
                ' Section total is the sum of per-key counts; two keys with 3 and 1 pieces give
                ' itemCount 4.
                itemCount = itemCount + IIf(lint = 0, 1, lint)
                Me.mReportTable.Rows.Add(drWorkOrderInsert)
            Next
            ' The subtotal row is written only for a non-empty section, so an empty query adds no
            ' rows at all.
            If itemCount > 0 Then
                drWorkOrderInsert = mReportTable.NewRow
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253424)) = Val(RowKind.ItemId)
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253428)) = Resources2.StringTable.GetString2(253432)
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253436)) = Resources2.StringTable.GetString2(253440)
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253444)) = ""
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253448)) = ""
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253452)) = itemCount
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253456)) = ""
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253460)) = ""
                Me.mReportTable.Rows.Add(drWorkOrderInsert)
                ' Adds to the report-wide total only after the subtotal row exists, keeping the
                ' grand total in step with the subtotals shown.
                Me.mItemCount += itemCount
            End If
        Catch ex As Exception
            ' Passes the query text so that the error report shows which statement failed.
            AppState.HandleError(Me.strClassName & Resources2.StringTable.GetString2(253464), ex.Message, strSql)
        Finally
            ' Covers an exception thrown while the reader was open: closing it here frees the
            ' shared connection for the following sections.
            If Not IsNothing(drSqlReader) Then
                If drSqlReader.IsClosed = False Then
                    drSqlReader.Close()
                End If
                drSqlReader = Nothing
            End If
            drWorkOrderInsert = Nothing
            cmdSqlCommmand = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Writes one report row per device returned, with no grouping, then a subtotal row carrying
    ''' the row count. For example, five devices give five rows, a subtotal of 5, and mItemCount
    ''' rises by 5.
    ''' </summary>
    Private Sub AddDevices()
        Dim cmdSqlCommmand As SqlCommand = Nothing
        Dim drSqlReader As SqlClient.SqlDataReader = Nothing
        Dim drWorkOrderInsert As DataRow = Nothing
        Dim lngDevicesFound As Int32 = 0
        Dim strSql As String = ""
        Try
            strSql = Resources2.StringTable.GetString2(253468)
            cmdSqlCommmand = New SqlCommand
            With cmdSqlCommmand
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(253472), mRecordId)
                .CommandType = CommandType.Text
                .CommandText = strSql
                .Connection = AppState.DbConnection
                drSqlReader = .ExecuteReader
            End With
            ' With no rows the loop is skipped, the count stays 0 and no subtotal is written.
            If drSqlReader.HasRows Then
                Do While drSqlReader.Read
                    drWorkOrderInsert = mReportTable.NewRow
                    drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253476)) = Val(RowKind.DeviceId)
                    drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253480)) = Resources2.StringTable.GetString2(253484)
                    drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253488)) = drSqlReader.Item(Resources2.StringTable.GetString2(253492))
                    ' The second text column is a prefix string followed by the reader value;
                    ' AddLocations leaves this column empty.
                    drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253496)) = Resources2.StringTable.GetString2(253500) & drSqlReader.Item(Resources2.StringTable.GetString2(253504))
                    drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253508)) = drSqlReader.Item(Resources2.StringTable.GetString2(253512))
                    drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253516)) = drSqlReader.Item(Resources2.StringTable.GetString2(253520))
                    ' Both date columns go through the shared date formatter with the same three
                    ' flags, so they match the location rows.
                    drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253524)) = DateFormatting.FormatDate(drSqlReader.Item(Resources2.StringTable.GetString2(253528)), True, True, True)
                    drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253532)) = DateFormatting.FormatDate(drSqlReader.Item(Resources2.StringTable.GetString2(253536)), True, True, True)
                    mReportTable.Rows.Add(drWorkOrderInsert)
                    lngDevicesFound = lngDevicesFound + 1
                Loop
            Else

            End If
            ' Releases the shared connection before AddLocations opens its own reader.
            drSqlReader.Close()
            If lngDevicesFound > 0 Then
                drWorkOrderInsert = mReportTable.NewRow
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253540)) = Val(RowKind.DeviceId)
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253544)) = Resources2.StringTable.GetString2(253548)
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253552)) = Resources2.StringTable.GetString2(253556)
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253560)) = ""
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253564)) = ""
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253568)) = lngDevicesFound
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253572)) = ""
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253576)) = ""
                mReportTable.Rows.Add(drWorkOrderInsert)
                ' Adds the device count to the total that AddTotal prints.
                mItemCount += lngDevicesFound
            End If
        Catch ex As Exception
            AppState.HandleError(Me.strClassName & Resources2.StringTable.GetString2(253580), ex.Message, strSql)
        Finally
            If Not IsNothing(drSqlReader) Then
                If drSqlReader.IsClosed = False Then
                    drSqlReader.Close()
                End If
                drSqlReader = Nothing
            End If
            drWorkOrderInsert = Nothing
            cmdSqlCommmand = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as AddDevices: one row per location with the LocationId tag and the same pair
    ''' of formatted dates. The counter, despite its name, counts locations here.
    ''' </summary>
    Private Sub AddLocations()
        Dim cmdSqlCommmand As SqlCommand = Nothing
        Dim drSqlReader As SqlClient.SqlDataReader = Nothing
        Dim drWorkOrderInsert As DataRow = Nothing
        Dim lngDevicesFound As Int32 = 0
        Dim strSql As String = ""
        Try
            strSql = Resources2.StringTable.GetString2(253584)
            cmdSqlCommmand = New SqlCommand
            With cmdSqlCommmand
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(253588), mRecordId)
                .CommandType = CommandType.Text
                .CommandText = strSql
                .Connection = AppState.DbConnection
                drSqlReader = .ExecuteReader
            End With
            If drSqlReader.HasRows Then
                Do While drSqlReader.Read
                    drWorkOrderInsert = mReportTable.NewRow
                    drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253592)) = Val(RowKind.LocationId)
                    drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253596)) = Resources2.StringTable.GetString2(253600)
                    drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253604)) = drSqlReader.Item(Resources2.StringTable.GetString2(253608))
                    ' Locations carry no second text value, so the column is set empty rather than
                    ' left null.
                    drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253612)) = ""
                    drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253616)) = drSqlReader.Item(Resources2.StringTable.GetString2(253620))
                    drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253624)) = drSqlReader.Item(Resources2.StringTable.GetString2(253628))
                    drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253632)) = DateFormatting.FormatDate(drSqlReader.Item(Resources2.StringTable.GetString2(253636)), True, True, True)
                    drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253640)) = DateFormatting.FormatDate(drSqlReader.Item(Resources2.StringTable.GetString2(253644)), True, True, True)
                    mReportTable.Rows.Add(drWorkOrderInsert)
                    lngDevicesFound = lngDevicesFound + 1
                Loop
            Else

            End If
            drSqlReader.Close()
            ' As in the other sections, the subtotal row and the addition to mItemCount happen
            ' only when at least one row was read.
            If lngDevicesFound > 0 Then
                drWorkOrderInsert = mReportTable.NewRow
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253648)) = Val(RowKind.LocationId)
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253652)) = Resources2.StringTable.GetString2(253656)
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253660)) = Resources2.StringTable.GetString2(253664)
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253668)) = ""
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253672)) = ""
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253676)) = lngDevicesFound
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253680)) = ""
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253684)) = ""
                mReportTable.Rows.Add(drWorkOrderInsert)
                mItemCount += lngDevicesFound
            End If
        Catch ex As Exception
            AppState.HandleError(Me.strClassName & Resources2.StringTable.GetString2(253688), ex.Message, strSql)
        Finally
            If Not IsNothing(drSqlReader) Then
                If drSqlReader.IsClosed = False Then
                    drSqlReader.Close()
                End If
                drSqlReader = Nothing
            End If
            drWorkOrderInsert = Nothing
            cmdSqlCommmand = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Writes the grand-total row only when the sections counted something, so an empty report ends
    ''' after the header. The -1 tag marks it apart from the section rows.
    ''' </summary>
    Private Sub AddTotal()
        Dim drWorkOrderInsert As DataRow = Nothing
        Try
            If mItemCount > 0 Then
                drWorkOrderInsert = mReportTable.NewRow
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253692)) = -1
                ' Label is resource text, the application name, more resource text and the running
                ' total. With 4 items, 5 devices and 2 locations it ends in 11.
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253696)) = Resources2.StringTable.GetString2(253700) & AppState.AppName & Resources2.StringTable.GetString2(253704) & mItemCount
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253708)) = ""
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253712)) = ""
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253716)) = ""
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253720)) = ""
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253724)) = ""
                drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253728)) = ""
                mReportTable.Rows.Add(drWorkOrderInsert)
                ' Reset so that a second BuildReport call on the same instance does not add the
                ' previous report's counts.
                mItemCount = 0
            End If

        Catch ex As Exception
            AppState.HandleError(Me.strClassName & Resources2.StringTable.GetString2(253732), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes eleven rows, each filling at most one column. Rows 1 to 4 are the letterhead values
    ''' also used by PrintOrExport, then a blank row, a fixed title row and another blank row. Next
    ''' come the party line, the date-range line and two blank rows before the sections.
    ''' </summary>
    Private Sub AddHeader()
        Dim drWorkOrderInsert As DataRow = Nothing
        Try
            drWorkOrderInsert = mReportTable.NewRow
            drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253736)) = AppState.headerText1
            mReportTable.Rows.Add(drWorkOrderInsert)
            drWorkOrderInsert = mReportTable.NewRow
            drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253740)) = AppState.CurrentUser
            mReportTable.Rows.Add(drWorkOrderInsert)
            drWorkOrderInsert = mReportTable.NewRow
            drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253744)) = AppState.ContactInfo
            mReportTable.Rows.Add(drWorkOrderInsert)
            drWorkOrderInsert = mReportTable.NewRow
            drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253748)) = AppState.CurrentModule
            mReportTable.Rows.Add(drWorkOrderInsert)
            ' A row added without values has every column null and serves as a spacer.
            drWorkOrderInsert = mReportTable.NewRow
            mReportTable.Rows.Add(drWorkOrderInsert)
            drWorkOrderInsert = mReportTable.NewRow
            drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253752)) = Resources2.StringTable.GetString2(253756)
            mReportTable.Rows.Add(drWorkOrderInsert)
            drWorkOrderInsert = mReportTable.NewRow
            mReportTable.Rows.Add(drWorkOrderInsert)
            drWorkOrderInsert = mReportTable.NewRow
            ' The party name and code are joined with a fixed 20-space gap; the date line below
            ' uses a 5-space gap.
            drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253760)) = Resources2.StringTable.GetString2(253764) & mPartyName & Space(20) & Resources2.StringTable.GetString2(253768) & mPartyCode
            mReportTable.Rows.Add(drWorkOrderInsert)
            drWorkOrderInsert = mReportTable.NewRow
            drWorkOrderInsert.Item(Resources2.StringTable.GetString2(253772)) = Resources2.StringTable.GetString2(253776) & mStartDate & Space(5) & Resources2.StringTable.GetString2(253780) & mEndDate
            mReportTable.Rows.Add(drWorkOrderInsert)
            drWorkOrderInsert = mReportTable.NewRow
            mReportTable.Rows.Add(drWorkOrderInsert)
            drWorkOrderInsert = mReportTable.NewRow
            mReportTable.Rows.Add(drWorkOrderInsert)
        Catch ex As Exception
            AppState.HandleError(Me.strClassName & Resources2.StringTable.GetString2(253784), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Works on the grid passed in, not on mReportTable. It adds the optional letterhead and
    ''' subtitles, configures the page, then either prints through a printer dialog or exports to
    ''' PDF. Returns False only when an exception is caught; a cancelled print dialog still returns
    ''' True.
    ''' </summary>
    Public Function PrintOrExport(ByVal prt As FlexCell.Grid, ByVal strTitle As String, ByVal strSubTitle1 As String, ByVal strSubTitle2 As String, Optional ByVal blnPrintLetterHead As Boolean = True, Optional ByVal blnFixedCol As Boolean = True, Optional ByVal blnFixedRow As Boolean = True,
                                   Optional ByVal blnBlackWhite As Boolean = False, Optional ByVal blnPrintGridLines As Boolean = True, Optional ByVal blnLandscape As Boolean = False, Optional ByVal blnPrintOut As Boolean = False) As Boolean
        Dim dlgPrint As PrintDialog = Nothing
        Try
            With prt
                ' The letterhead uses the same four AppState values, in the same order, as the
                ' first four header rows, then a 50-space title as a spacer line.
                If blnPrintLetterHead Then
                    .ReportTitles.Add(New FlexCell.ReportTitle(AppState.headerText1, New Font(Resources2.StringTable.GetString2(253788), 14, FontStyle.Bold), HorizontalAlignment.Left, Color.Black, True))
                    .ReportTitles.Add(New FlexCell.ReportTitle(AppState.CurrentUser, New Font(Resources2.StringTable.GetString2(253792), 11, FontStyle.Bold), HorizontalAlignment.Left, Color.Black, True))
                    .ReportTitles.Add(New FlexCell.ReportTitle(AppState.ContactInfo, New Font(Resources2.StringTable.GetString2(253796), 11, FontStyle.Bold), HorizontalAlignment.Left, Color.Black, True))
                    .ReportTitles.Add(New FlexCell.ReportTitle(AppState.CurrentModule, New Font(Resources2.StringTable.GetString2(253800), 11, FontStyle.Bold), HorizontalAlignment.Left, Color.Black, True))
                    .ReportTitles.Add(New FlexCell.ReportTitle(Space(50), New Font(Resources2.StringTable.GetString2(253804), 11, FontStyle.Regular), HorizontalAlignment.Left, Color.Black, True))
                End If
                ' An empty subtitle is skipped together with its spacer line, so no gap is left in
                ' its place.
                If strSubTitle1 <> "" Then
                    .ReportTitles.Add(New FlexCell.ReportTitle(strSubTitle1, New Font(Resources2.StringTable.GetString2(253808), 10, FontStyle.Bold), HorizontalAlignment.Left, Color.Black, True))
                    .ReportTitles.Add(New FlexCell.ReportTitle(Space(50), New Font(Resources2.StringTable.GetString2(253812), 10, FontStyle.Regular), HorizontalAlignment.Left, Color.Black, True))
                End If
                If strSubTitle2 <> "" Then
                    .ReportTitles.Add(New FlexCell.ReportTitle(strSubTitle2, New Font(Resources2.StringTable.GetString2(253816), 10, FontStyle.Bold), HorizontalAlignment.Left, Color.Black, True))
                    .ReportTitles.Add(New FlexCell.ReportTitle(Space(50), New Font(Resources2.StringTable.GetString2(253820), 10, FontStyle.Regular), HorizontalAlignment.Left, Color.Black, True))
                End If
                .PageSetup.BottomMargin = 2.5
                .PageSetup.TopMargin = 2.0
                .PageSetup.LeftMargin = 2.0
                .PageSetup.RightMargin = 2.0

                ' Every page footer shows AppState.SoftwareDeveloper on the left.
                .PageSetup.LeftFooter = AppState.SoftwareDeveloper
                .PageSetup.LeftFooterFont = New Font(Resources2.StringTable.GetString2(253824), 10, FontStyle.Regular)

                .PageSetup.PrintFixedColumn = IIf(blnFixedCol, True, False)
                .PageSetup.PrintFixedRow = IIf(blnFixedRow, True, False)
                .PageSetup.BlackAndWhite = IIf(blnBlackWhite, True, False)
                .PageSetup.PrintGridLines = IIf(blnPrintGridLines, True, False)
                .PageSetup.Zoom = 100
                ' The title also serves as the export target name passed to ExportToPDF below.
                .PageSetup.DocumentName = strTitle
                .PageSetup.Landscape = blnLandscape

                If blnPrintOut Then
                    dlgPrint = New PrintDialog
                    ' Nothing is printed if the dialog is cancelled; otherwise the chosen printer
                    ' is applied before printing.
                    If dlgPrint.ShowDialog = DialogResult.OK Then
                        .PageSetup.PrinterName = dlgPrint.PrinterSettings.PrinterName
                        .Print()
                    End If
                    dlgPrint = Nothing
                Else
                    ' The return value of the export is converted to text and discarded.
                    .ExportToPDF(.PageSetup.DocumentName).ToString()
                End If
            End With
            Return True
        Catch ex As Exception
            AppState.HandleError(Me.strClassName & Resources2.StringTable.GetString2(253828), ex.Message, "")
            Return False
        Finally
            ' Runs on every path, so titles added here do not pile up on the grid across calls; it
            ' also removes any titles the caller added beforehand.
            prt.ReportTitles.Clear()
        End Try
    End Function

#End Region

End Class
