' Two classes move purchase-order data between SQL Server and grid controls. ReportGridService
' loads a DataTable with LoadReportData and draws it into a FlexCell grid with FillReportGrid.
' SaveGridValues later writes the keyed grid rows back inside one transaction and calls
' ClearSavedValues after the commit. DataGridHelper fills a Krypton combo box and a name-to-id
' dictionary, formats a Krypton data grid, and inserts a batch of entries through PricePlan. Both
' classes share GlobalState.DatabaseConnection, DatabaseCommand and DatabaseReader, so each method
' resets the shared command's text, type, connection and parameters before it runs. Errors are
' logged through GlobalState.LogError, and of the methods shown only SaveGridValues rethrows them.
Imports ComponentFactory.Krypton.Toolkit
Imports System.Data.SqlClient
Imports App.Localization

Public Class ReportGridService

    ''' <summary>
    ''' Filled by LoadReportData and read by FillReportGrid. Each load replaces it with a new
    ''' DataTable, but a failure before that point leaves the previous table, or Nothing on the
    ''' first call.
    ''' </summary>
    Private reportData As DataTable
    ''' <summary>
    ''' Grid columns 0 to 15. FillReportGrid hides column 0 and columns 8 to 14, and it writes no
    ''' text to column 15.
    ''' </summary>
    Private columnCount As Integer = 16


    ''' <summary>
    ''' Loads the rows, then rebuilds the grid with a bold header in row 0. Whenever the grouping
    ''' value changes it writes two group rows, and each source row then gets one detail row. With
    ''' three source rows in one group, the layout is: header 0, group rows 1 and 2, details in rows
    ''' 3, 5 and 7. Rows 4 and 6 are locked and left empty, and CurLine ends at 8.
    ''' </summary>
    Public Sub FillReportGrid(ByRef grdPODetails As FlexCell.Grid, ByVal strPONumber As String)

        Dim i As Integer
        Dim j As Integer
        Dim CurLine As Integer = 0
        Dim strInvName As String = ""
        Dim totQty As Integer = 0

        Try
            'Get Data
            LoadReportData(strPONumber)
            'Assign Data
            With grdPODetails
                .SelectionMode = FlexCell.SelectionModeEnum.ByRow
                .AllowUserResizing = FlexCell.ResizeEnum.flexResizeNone
                .ScrollBars = FlexCell.ScrollBarsEnum.flexScrollBarVertical
                ' Only text is cleared, so merges, colours and bold from an earlier fill stay on
                ' the rows that are kept. Each data row resets those itself further down.
                .Range(0, 0, .Rows - 1, .Cols - 1).ClearText()
                .Cols = columnCount
                ' Hidden column 0 holds each detail row's key. SaveGridValues saves only the rows
                ' whose column 0 reads as a number above zero.
                .Column(0).Visible = False
                .Column(8).Visible = False
                .Column(9).Visible = False
                .Column(10).Visible = False
                .Column(11).Visible = False
                .Column(12).Visible = False
                .Column(13).Visible = False
                .Column(14).Visible = False
                ' Column 1 stays unlocked while the rows are written and is locked again once the
                ' loop ends.
                .Column(1).Locked = False

                'Build row layout
                totQty = CInt(DataAccess.GetStringValue(ProcessMemoryHelper.ResolveName(12272)))
                ' The extra rows cover the header and the rows added by each group. For the
                ' three-row example, the total is the stored number plus 4, while the layout
                ' reaches row 7.
                totQty += reportData.Rows.Count + 1
                .Rows = totQty

                ' The header row is unlocked so its captions can be written, then locked again
                ' after the last caption.
                .Range(CurLine, 1, CurLine, .Cols - 1).Locked = False
                .Cell(CurLine, 1).Text = GlobalState.UnitTypeText
                .Cell(CurLine, 2).Text = ResourceHelper.GetLocalizedString(386, ProcessMemoryHelper.ResolveName(12276))
                .Cell(CurLine, 3).Text = ResourceHelper.GetLocalizedString(480, ProcessMemoryHelper.ResolveName(12280))
                .Cell(CurLine, 4).Text = ResourceHelper.GetLocalizedString(481, ProcessMemoryHelper.ResolveName(12284))
                .Cell(CurLine, 5).Text = ResourceHelper.GetLocalizedString(482, ProcessMemoryHelper.ResolveName(12288))
                .Cell(CurLine, 6).Text = ResourceHelper.GetLocalizedString(483, ProcessMemoryHelper.ResolveName(12292))
                .Cell(CurLine, 7).Text = ResourceHelper.GetLocalizedString(484, ProcessMemoryHelper.ResolveName(12296))
                .Cell(CurLine, 8).Text = ResourceHelper.GetLocalizedString(485, ProcessMemoryHelper.ResolveName(12300))
                .Cell(CurLine, 9).Text = ResourceHelper.GetLocalizedString(486, ProcessMemoryHelper.ResolveName(12304))
                .Cell(CurLine, 10).Text = ProcessMemoryHelper.ResolveName(12308)
                .Cell(CurLine, 11).Text = ProcessMemoryHelper.ResolveName(12312)
                .Cell(CurLine, 12).Text = ProcessMemoryHelper.ResolveName(12316)
                .Cell(CurLine, 13).Text = ProcessMemoryHelper.ResolveName(12320)
                .Cell(CurLine, 14).Text = ProcessMemoryHelper.ResolveName(12324)
                .Cell(CurLine, 1).Alignment = 6
                .Range(CurLine, 0, CurLine, .Cols - 1).Locked = True
                For j = 0 To .Cols - 1
                    .Cell(CurLine, j).FontBold = True
                    ' Cell (0,0) lies in this header row, so every header cell takes the colour
                    ' that cell already has.
                    .Cell(CurLine, j).BackColor = .Cell(0, 0).BackColor
                Next
                'Assign data
                CurLine += 1
                For i = 0 To reportData.Rows.Count - 1
                    ' strInvName starts empty, so the first row opens a group whenever its
                    ' compared value is non-empty. strInvName is refreshed from each row at the
                    ' end of its detail row.
                    If strInvName <> reportData.Rows(i).Item(ProcessMemoryHelper.ResolveName(12328)) Then
                        .Range(CurLine, 0, CurLine, .Cols - 1).Locked = False
                        .Range(CurLine, 0, CurLine, .Cols - 1).MergeCells = False
                        .Cell(CurLine, 1).BackColor = .Cell(0, 0).BackColor
                        ' Columns 1 to 7 are merged so the group text spans them. Columns 3 to 7
                        ' are hidden after the loop, which leaves the merged text showing in
                        ' columns 1 and 2.
                        .Range(CurLine, 1, CurLine, 7).Merge()
                        ' The group caption joins four fields of the current row, with a resolved
                        ' separator between each pair.
                        .Cell(CurLine, 1).Text = reportData.Rows(i).Item(ProcessMemoryHelper.ResolveName(12332)) & ProcessMemoryHelper.ResolveName(12336) & _
                        reportData.Rows(i).Item(ProcessMemoryHelper.ResolveName(12340)) & ProcessMemoryHelper.ResolveName(12344) & _
                        reportData.Rows(i).Item(ProcessMemoryHelper.ResolveName(12348)) & ProcessMemoryHelper.ResolveName(12352) & _
                        reportData.Rows(i).Item(ProcessMemoryHelper.ResolveName(12356))
                        .Cell(CurLine, 1).Alignment = 10
                        .Cell(CurLine, 1).FontBold = True
                        .Cell(CurLine, 8).Text = reportData.Rows(i).Item(ProcessMemoryHelper.ResolveName(12360))
                        .Cell(CurLine, 9).Text = reportData.Rows(i).Item(ProcessMemoryHelper.ResolveName(12364))
                        .Cell(CurLine, 10).Text = reportData.Rows(i).Item(ProcessMemoryHelper.ResolveName(12368))
                        .Cell(CurLine, 11).Text = reportData.Rows(i).Item(ProcessMemoryHelper.ResolveName(12372))
                        .Cell(CurLine, 12).Text = reportData.Rows(i).Item(ProcessMemoryHelper.ResolveName(12376))
                        .Cell(CurLine, 13).Text = reportData.Rows(i).Item(ProcessMemoryHelper.ResolveName(12380))
                        .Cell(CurLine, 14).Text = ProcessMemoryHelper.ResolveName(12384)
                        ' The second group row repeats the merged layout under a localized label
                        ' and carries a second set of fields in columns 8 to 14.
                        CurLine += 1
                        .Range(CurLine, 0, CurLine, .Cols - 1).Locked = False
                        .Range(CurLine, 0, CurLine, .Cols - 1).MergeCells = False
                        .Cell(CurLine, 1).BackColor = .Cell(0, 0).BackColor
                        .Cell(CurLine, 1).FontBold = True
                        .Cell(CurLine, 1).Alignment = 6
                        .Range(CurLine, 1, CurLine, 7).Merge()
                        .Cell(CurLine, 1).Text = ResourceHelper.GetLocalizedString(330, ProcessMemoryHelper.ResolveName(12388))
                        .Cell(CurLine, 8).Text = reportData.Rows(i).Item(ProcessMemoryHelper.ResolveName(12392))
                        .Cell(CurLine, 9).Text = reportData.Rows(i).Item(ProcessMemoryHelper.ResolveName(12396))
                        .Cell(CurLine, 10).Text = reportData.Rows(i).Item(ProcessMemoryHelper.ResolveName(12400))
                        .Cell(CurLine, 11).Text = reportData.Rows(i).Item(ProcessMemoryHelper.ResolveName(12404))
                        .Cell(CurLine, 12).Text = reportData.Rows(i).Item(ProcessMemoryHelper.ResolveName(12408))
                        .Cell(CurLine, 13).Text = reportData.Rows(i).Item(ProcessMemoryHelper.ResolveName(12412))
                        .Cell(CurLine, 14).Text = ProcessMemoryHelper.ResolveName(12416)
                    End If
                    ' This locks the row at CurLine. After a group, that is the second group row.
                    ' For a later row in the same group, it is a row not yet written, which is the
                    ' source of the empty locked rows in the three-row example.
                    .Range(CurLine, 0, CurLine, .Cols - 1).Locked = True
                    CurLine += 1
                    ' Detail rows are reset to unlocked, unmerged, not bold and white. This clears
                    ' any styling left on the row from a previous fill.
                    .Range(CurLine, 0, CurLine, .Cols - 1).Locked = False
                    .Range(CurLine, 1, CurLine, .Cols - 1).MergeCells = False
                    .Range(CurLine, 0, CurLine, .Cols - 1).FontBold = False
                    .Range(CurLine, 0, CurLine, .Cols - 1).BackColor = System.Drawing.Color.White
                    .Cell(CurLine, 0).Text = reportData.Rows(i).Item(ProcessMemoryHelper.ResolveName(12420))
                    .Cell(CurLine, 1).Text = reportData.Rows(i).Item(ProcessMemoryHelper.ResolveName(12424))
                    ' The value is formatted with GlobalState.DecimalFormat. SaveGridValues reads
                    ' this cell back with Val.
                    .Cell(CurLine, 2).Text = Format(reportData.Rows(i).Item(ProcessMemoryHelper.ResolveName(12428)), GlobalState.DecimalFormat)
                    .Cell(CurLine, 8).Text = reportData.Rows(i).Item(ProcessMemoryHelper.ResolveName(12432))
                    .Cell(CurLine, 9).Text = reportData.Rows(i).Item(ProcessMemoryHelper.ResolveName(12436))
                    .Cell(CurLine, 10).Text = reportData.Rows(i).Item(ProcessMemoryHelper.ResolveName(12440))
                    .Cell(CurLine, 11).Text = reportData.Rows(i).Item(ProcessMemoryHelper.ResolveName(12444))
                    .Cell(CurLine, 12).Text = reportData.Rows(i).Item(ProcessMemoryHelper.ResolveName(12448))
                    .Cell(CurLine, 13).Text = reportData.Rows(i).Item(ProcessMemoryHelper.ResolveName(12452))
                    .Cell(CurLine, 14).Text = ""
                    .Range(CurLine, 2, CurLine, 7).Alignment = 14
                    strInvName = reportData.Rows(i).Item(ProcessMemoryHelper.ResolveName(12456))
                    CurLine += 1
                Next

                ' Once filled, column 1 is locked and columns 3 to 7 are hidden, so the visible
                ' columns are 1, 2 and 15.
                .Column(1).Locked = True
                .Column(3).Visible = False
                .Column(4).Visible = False
                .Column(6).Visible = False
                .Column(5).Visible = False
                .Column(7).Visible = False
                ' Column 1 takes the width left over in the grid, as computed by
                ' UiHelpers.GetRemainingGridWidth, less one.
                .Column(1).Width = CShort(UiHelpers.GetRemainingGridWidth(grdPODetails, 1, 17) - 1)

            End With
        Catch exSQL As SqlException
            ' Errors are logged and not rethrown, so the caller cannot tell a partly built grid
            ' from a complete one.
            GlobalState.LogError(exSQL.Source, exSQL.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        Finally
        End Try
    End Sub


    ''' <summary>
    ''' The query is joined from two resolved pieces, and the PO number is passed as a parameter
    ''' rather than concatenated. SqlDataAdapter.Fill opens the shared connection if it is closed
    ''' and returns it to the state it found.
    ''' </summary>
    Public Sub LoadReportData(ByVal strPONumber As String)
        Dim objCmd As SqlDataAdapter
        Dim strSQL As String
        strSQL = ""
        Try
            strSQL = ProcessMemoryHelper.ResolveName(12460)
            strSQL = strSQL & ProcessMemoryHelper.ResolveName(12464)
            objCmd = New SqlDataAdapter
            objCmd.SelectCommand = New SqlCommand(strSQL, GlobalState.DatabaseConnection)
            With objCmd.SelectCommand.Parameters
                .Clear()
                .AddWithValue(ProcessMemoryHelper.ResolveName(12468), strPONumber)
            End With
            reportData = New DataTable
            ' If Fill throws, reportData stays the new table, possibly empty, and FillReportGrid
            ' goes on to draw it.
            objCmd.Fill(reportData)
        Catch exSQL As SqlException
            GlobalState.LogError(exSQL.Source, exSQL.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Stores the PO number with DataAccess.SaveValue first, then runs one parameterised command
    ''' for that PO on the shared DatabaseCommand. A failure in either step is logged and swallowed.
    ''' </summary>
    Public Sub DeleteReport(ByVal strPONumber As String)

        Dim strSQL As String

        Try

            DataAccess.SaveValue(ProcessMemoryHelper.ResolveName(12472), strPONumber)
            strSQL = ProcessMemoryHelper.ResolveName(12476)


            With GlobalState.DatabaseCommand
                .CommandText = strSQL
                .CommandType = CommandType.Text
                .Connection = GlobalState.DatabaseConnection
                .Parameters.Clear()

                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(12480), strPONumber)
                .ExecuteNonQuery()
            End With

        Catch exSQL As SqlException
            GlobalState.LogError(exSQL.Source, exSQL.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Walks every grid row, including the header and group rows. Those rows have empty text in
    ''' column 0, Val gives 0 for them, and they are skipped. For a saved row, cells 2 to 7 go in
    ''' through Val, which reads only the leading number: "12.50" gives 12.5 and an empty cell gives
    ''' 0.
    ''' </summary>
    Public Sub SaveGridValues(ByVal strPONumber As String, ByVal grdPODetails As FlexCell.Grid)
        Dim strSQL As String
        Dim i As Integer
        Dim objTrans As SqlTransaction = Nothing
        Try
            'Build the SQL
            strSQL = ProcessMemoryHelper.ResolveName(12484)
            ' All rows run in one transaction. A failure partway through rolls back every
            ' row, and ClearSavedValues is then skipped.
            objTrans = GlobalState.DatabaseConnection.BeginTransaction()
            ' SqlCommand needs its Transaction to match the transaction pending on its connection,
            ' so the shared command is enlisted before the loop.
            GlobalState.DatabaseCommand.Transaction = objTrans
            For i = 0 To grdPODetails.Rows - 1
                If Val(grdPODetails.Cell(i, 0).Text) > 0 Then
                    With GlobalState.DatabaseCommand
                        .CommandText = strSQL
                        .CommandType = CommandType.Text
                        .Connection = GlobalState.DatabaseConnection
                        With .Parameters
                            .Clear()
                            .AddWithValue(ProcessMemoryHelper.ResolveName(12488), Val(grdPODetails.Cell(i, 2).Text))
                            .AddWithValue(ProcessMemoryHelper.ResolveName(12492), Val(grdPODetails.Cell(i, 3).Text))
                            .AddWithValue(ProcessMemoryHelper.ResolveName(12496), Val(grdPODetails.Cell(i, 4).Text))
                            .AddWithValue(ProcessMemoryHelper.ResolveName(12500), Val(grdPODetails.Cell(i, 5).Text))
                            .AddWithValue(ProcessMemoryHelper.ResolveName(12504), Val(grdPODetails.Cell(i, 6).Text))
                            .AddWithValue(ProcessMemoryHelper.ResolveName(12508), Val(grdPODetails.Cell(i, 7).Text))
                            .AddWithValue(ProcessMemoryHelper.ResolveName(12512), strPONumber)
                            .AddWithValue(ProcessMemoryHelper.ResolveName(12516), Val(grdPODetails.Cell(i, 0).Text))
                        End With
                        .ExecuteNonQuery()
                    End With
                End If
            Next
            objTrans.Commit()
            ' The shared command is detached from the committed transaction. Without this, later
            ' commands on it, such as ClearSavedValues, would still carry the finished
            ' transaction.
            GlobalState.DatabaseCommand.Transaction = Nothing
            ' Runs after the commit and outside the transaction. Its errors are logged inside it
            ' and not rethrown, so a failure there does not undo the saved rows.
            ClearSavedValues(strPONumber)

        Catch exSQL As SqlException
            GlobalState.LogError(exSQL.Source, exSQL.Message, "")
            ' The whole batch is rolled back and the exception rethrown, so the caller sees the
            ' failure and ClearSavedValues is never reached.
            DataAccess.RollbackTransaction(objTrans)
            Throw
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            DataAccess.RollbackTransaction(objTrans)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Runs one parameterised command for the PO on the shared command. It uses whatever
    ''' Transaction that command holds, which SaveGridValues sets to Nothing before calling it.
    ''' </summary>
    Public Sub ClearSavedValues(ByVal strPONumber As String)
        Dim strSQL As String
        Try
            strSQL = ProcessMemoryHelper.ResolveName(12520)
            With GlobalState.DatabaseCommand
                .CommandText = strSQL
                .CommandType = CommandType.Text
                .Connection = GlobalState.DatabaseConnection
                With .Parameters
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(12524), strPONumber)
                End With
                .ExecuteNonQuery()
            End With
        Catch exSQL As SqlException
            GlobalState.LogError(exSQL.Source, exSQL.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
End Class

Public Class DataGridHelper

    Private itemTable As DataTable

    ''' <summary>
    ''' Builds one query, with an intType filter appended only when intType is 0 or more, then
    ''' prefixes it with GlobalState.MicroUnitLabel. With a filter, the combo is bound, and the same
    ''' query is rerun through the shared reader to fill the ByRef dictionary. With intType -1 there
    ''' is no filter and no binding, but the dictionary is still filled from every row.
    ''' </summary>
    Public Function LoadComboItems(ByRef cboReceipt As KryptonComboBox, ByVal intType As Integer, ByRef dicReceipt As Dictionary(Of String, Integer)) As Boolean


        Dim strSQL As String

        Try
            strSQL = ProcessMemoryHelper.ResolveName(12528)
            If intType >= 0 Then strSQL = strSQL & ProcessMemoryHelper.ResolveName(12532) & intType & ProcessMemoryHelper.ResolveName(12536)
            strSQL = ProcessMemoryHelper.ResolveName(12540) & GlobalState.MicroUnitLabel & ProcessMemoryHelper.ResolveName(12544) & strSQL
            If intType > -1 Then DataAccess.BindDataGridView(strSQL, cboReceipt, False, False)
            ' The caller's dictionary is replaced, not added to. A duplicate name from the query
            ' makes Add throw, and the function then returns False after logging.
            dicReceipt = New Dictionary(Of String, Integer)
            dicReceipt.Clear()
            With GlobalState.DatabaseCommand
                .CommandText = strSQL
                .CommandType = CommandType.Text
                .Connection = GlobalState.DatabaseConnection
                .Parameters.Clear()
                ' The reader is stored in GlobalState so the Finally block can close it. An open
                ' reader blocks further commands on the same connection.
                GlobalState.DatabaseReader = .ExecuteReader
                If GlobalState.DatabaseReader.HasRows Then
                    While GlobalState.DatabaseReader.Read
                        dicReceipt.Add(CStr(GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(12548))), CInt(GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(12552))))
                    End While
                End If
            End With

            Return True

        Catch exSQL As SqlException
            GlobalState.LogError(exSQL.Source, exSQL.Message, "")
            Return False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        Finally
            ' Runs on success and failure alike, closing the shared reader and emptying the shared
            ' parameters before the next caller uses them.
            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()

        End Try

    End Function

    ''' <summary>
    ''' Builds the query from the PO number and GlobalState.StartDate, formatted by
    ''' RegionalFormats.FormatDisplayDate, then fills the grid through DataAccess.FillCheckedGrid.
    ''' After that it hides the first two columns and styles column 4 as a right-aligned decimal.
    ''' </summary>
    Public Function FormatGridColumns(ByVal intPO As Integer, ByRef dgRcds As KryptonDataGridView) As Boolean

        Dim strSQL As String

        Try

            strSQL = ProcessMemoryHelper.ResolveName(12556) & intPO & ProcessMemoryHelper.ResolveName(12560) & RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False) & ProcessMemoryHelper.ResolveName(12564)

            DataAccess.FillCheckedGrid(strSQL, dgRcds)

            With dgRcds
                .Columns(0).Visible = False
                .Columns(1).Visible = False
                With .Columns(4)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = GlobalState.DecimalFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                ' Columns 3 and 4 get fixed widths before column 2 is resized. Column 2 then takes
                ' the width left over, as computed by UiHelpers.GetRemainingWidth.
                .Columns(2).Width = 80
                .Columns(3).Width = 80
                .Columns(4).Width = 80
                .Columns(2).Width = UiHelpers.GetRemainingWidth(dgRcds, 2, 4, False)
            End With

            Return True

        Catch exSQL As SqlException
            GlobalState.LogError(exSQL.Source, exSQL.Message, "")
            Return False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        Finally
            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()

        End Try

    End Function

    ''' <summary>
    ''' Looks up keys 1 to Count, so the dictionary needs consecutive keys starting at 1. With keys
    ''' {1,2,3}, three records are inserted. With keys {0,1,2}, two records are inserted and the
    ''' lookup of 3 throws. The exception is logged and False is returned, with the earlier inserts
    ''' left in place.
    ''' </summary>
    Public Function InsertMicroUnits(ByVal dicCopyMicroUnits As Dictionary(Of Integer, String), ByVal intPONumber As Integer, ByVal intType As Integer) As Boolean
        Try
            Dim x As Integer
            Dim objClient As PricePlan
            Dim strTransID As String
            objClient = New PricePlan
            ' One GUID string is created per call and passed with every record, so all the records
            ' from a single call share it.
            strTransID = System.Guid.NewGuid.ToString

            For x = 1 To dicCopyMicroUnits.Count
                objClient.InsertRecord(intPONumber, dicCopyMicroUnits(x), strTransID, intType)
            Next
            Return True
        Catch exSQL As SqlException
            GlobalState.LogError(exSQL.Source, exSQL.Message, "")
            Return False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        Finally
            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()

        End Try
    End Function

End Class
