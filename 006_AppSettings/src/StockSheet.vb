' Shows the lines of one estimate in a FlexCell grid, and writes grid rows back to the
' jbm_EstimateLine table. LoadRows fills the shared dt field, and RenderSheet calls it first and
' then draws from that table. It draws a bold header row, then two heading rows before each new
' Date_Created group, then one row per estimate line. SaveQuantities reads the grid back in the
' same column layout, inserts the lines in one transaction and then calls ClearPending to stamp
' Date_Modified. DeleteEntry and ClearPending use GlobalState.DatabaseCommand, and so does
' SaveQuantities, so each of them resets its text, connection and parameters before it runs.
Imports System.Data.SqlClient
Imports ComponentFactory
Imports FlexCell

Public Class StockSheet

    ''' <summary>
    ''' Holds the result of the most recent LoadRows call. RenderSheet reads it right after loading,
    ''' so the grid always reflects the last estimate loaded.
    ''' </summary>
    Dim dt As DataTable
    ''' <summary>
    ''' Columns 0 to 10 are written in this class. Column 0 (Row_ID) and columns 8 to 10 (date,
    ''' estimate ID, heading marker) are hidden bookkeeping columns.
    ''' </summary>
    Dim estimateColumns As Integer = 12

    ''' <summary>
    ''' Rebuilds the whole grid in place for EstID. The grid is resized, cleared and restyled on
    ''' each call, so the grid can be rendered again for a different estimate.
    ''' </summary>
    Public Sub RenderSheet(ByRef EstGrid As Grid, ByVal EstID As String)

        Dim i As Integer
        Dim row As Integer = 0
        Dim tmpEstDate As String = ""
        Dim tmpCnt As Integer = 0

        Try


            ' LoadRows logs and swallows its own errors. If Fill fails, dt is the new table that
            ' was created just before the failed Fill, and the grid is drawn from it.
            LoadRows(EstID)

            With EstGrid

                .SelectionMode = SelectionModeEnum.ByRange
                .AllowUserResizing = 0
                .ScrollBars = ScrollBarsEnum.Vertical

                ' Clears the text left by an earlier render before the row and column counts are
                ' reset.
                .Range(0, 0, .Rows - 1, .Cols - 1).ClearText()

                .Cols = estimateColumns
                .Column(0).Visible = False
                .Column(8).Visible = False
                .Column(9).Visible = False
                .Column(10).Visible = False

                .Column(1).Locked = False

                ' Row capacity is the jbm_ClassLipOp count plus one row per loaded line plus the
                ' header row. For example, 20 + 5 + 1 gives 26 rows. The two heading rows per date
                ' are added on top of this total.
                tmpCnt = CInt(DataAccess.GetStringValue("Select Count(CLO_ID) as 'Count' from jbm_ClassLipOp"))
                tmpCnt += dt.Rows.Count + 1
                ' This loop must detect date changes exactly as the drawing loop below does, or
                ' rows would run past .Rows. Example: with dates A,A,B,B,B it adds 2 at i=0 and 2
                ' at i=2, giving 20 + 5 + 1 + 4 = 30.
                For i = 0 To dt.Rows.Count - 1
                    If i = 0 OrElse CStr(dt.Rows(i)("Date_Created")) <> CStr(dt.Rows(i - 1)("Date_Created")) Then tmpCnt += 2
                Next
                .Rows = tmpCnt


                ' Row 0 holds the column captions. It is unlocked while it is written and locked
                ' again once the captions are set.
                .Range(row, 1, row, .Cols - 1).Locked = False
                .Cell(row, 1).Text = GlobalState.UnitTypeText
                .Cell(row, 2).Text = ResourceHelper.GetLocalizedString(386, "Est_CV_1")
                .Cell(row, 3).Text = ResourceHelper.GetLocalizedString(480, "Est_CV_2")
                .Cell(row, 4).Text = ResourceHelper.GetLocalizedString(481, "Est_CV_3")
                .Cell(row, 5).Text = ResourceHelper.GetLocalizedString(482, "Est_CV_4")
                .Cell(row, 6).Text = ResourceHelper.GetLocalizedString(483, "Est_CV_5")
                .Cell(row, 7).Text = ResourceHelper.GetLocalizedString(484, "Est_CV_6")
                .Cell(row, 8).Text = "Date Created"
                .Cell(row, 9).Text = "ID"
                .Cell(row, 10).Text = "Prev Line Nbr"

                .Cell(row, 1).Alignment = AlignmentEnum.LeftCenter
                .Range(row, 0, row, .Cols - 1).Locked = True

                .BackColorFixed = Krypton.Toolkit.KryptonManager.CurrentGlobalPalette.GetBorderColor1(Krypton.Toolkit.PaletteBorderStyle.HeaderCustom1, Krypton.Toolkit.PaletteState.Normal)
                .BackColorFixedSel = Krypton.Toolkit.KryptonManager.CurrentGlobalPalette.GetBorderColor1(Krypton.Toolkit.PaletteBorderStyle.HeaderCustom1, Krypton.Toolkit.PaletteState.Normal)
                .GridColor = Krypton.Toolkit.KryptonManager.CurrentGlobalPalette.GetBorderColor1(Krypton.Toolkit.PaletteBorderStyle.GridHeaderRowSheet, Krypton.Toolkit.PaletteState.Normal)
                .CellBorderColorFixed = Krypton.Toolkit.KryptonManager.CurrentGlobalPalette.GetBorderColor1(Krypton.Toolkit.PaletteBorderStyle.GridHeaderRowList, Krypton.Toolkit.PaletteState.Normal)


                For i = 0 To .Cols - 1
                    .Cell(row, i).FontBold = True
                    .Cell(row, i).BackColor = Krypton.Toolkit.KryptonManager.CurrentGlobalPalette.GetBorderColor1(Krypton.Toolkit.PaletteBorderStyle.HeaderCustom1, Krypton.Toolkit.PaletteState.Normal)
                    .Cell(row, i).ForeColor = Krypton.Toolkit.KryptonManager.CurrentGlobalPalette.GetContentShortTextColor1(Krypton.Toolkit.PaletteContentStyle.GridHeaderColumnCustom1, Krypton.Toolkit.PaletteState.Normal)
                Next

                ' Data starts on row 1. From here on, row always points at the next free grid row.
                row += 1

                For i = 0 To dt.Rows.Count - 1

                    ' The query orders by estimate date, so equal dates are adjacent. A change in
                    ' the date text therefore starts a new group and writes its two heading rows.
                    If tmpEstDate <> dt.Rows(i)("Date_Created") Then
                        .Range(row, 0, row, .Cols - 1).Locked = False
                        .Range(row, 0, row, .Cols - 1).MergeCells = False
                        ' Copies the header colour that was set on row 0 in the loop above.
                        .Cell(row, 1).BackColor = .Cell(0, 0).BackColor
                        .Range(row, 1, row, 7).Merge()
                        .Cell(row, 1).Text = CStr(dt.Rows(i)("Date_Created"))
                        .Cell(row, 1).Alignment = AlignmentEnum.CenterCenter
                        .Cell(row, 1).FontBold = True
                        ' The estimate's Color value is read through Val and used as an ARGB
                        ' integer for the date text.
                        .Cell(row, 1).ForeColor = Color.FromArgb(Val(dt.Rows(i)("Color")))
                        .Cell(row, 8).Text = CStr(dt.Rows(i)("Date_Created"))
                        .Cell(row, 9).Text = CStr(dt.Rows(i)("EstimateID"))
                        ' "-999" in hidden column 10 marks heading rows. Data rows get an empty
                        ' string there instead.
                        .Cell(row, 10).Text = "-999"
                        row += 1

                        .Range(row, 0, row, .Cols - 1).Locked = False
                        .Range(row, 0, row, .Cols - 1).MergeCells = False
                        .Cell(row, 1).BackColor = .Cell(0, 0).BackColor
                        .Cell(row, 1).FontBold = True
                        .Cell(row, 1).Alignment = AlignmentEnum.LeftCenter
                        .Range(row, 1, row, 7).Merge()
                        .Cell(row, 1).Text = ResourceHelper.GetLocalizedString(330, "Est_BT_1")
                        .Cell(row, 1).ForeColor = Krypton.Toolkit.KryptonManager.CurrentGlobalPalette.GetContentShortTextColor1(Krypton.Toolkit.PaletteContentStyle.GridHeaderColumnCustom1, Krypton.Toolkit.PaletteState.Normal)
                        .Cell(row, 8).Text = CStr(dt.Rows(i)("Date_Created"))
                        .Cell(row, 9).Text = CStr(dt.Rows(i)("EstimateID"))
                        .Cell(row, 10).Text = "-999"
                        .Range(row, 0, row, .Cols - 1).Locked = True
                        row += 1

                    End If

                    ' Formatting is reset row by row because merges, bold text and colours from an
                    ' earlier render of a reused grid may still be present.
                    .Range(row, 0, row, .Cols - 1).Locked = False
                    .Range(row, 1, row, .Cols - 1).MergeCells = False
                    .Range(row, 0, row, .Cols - 1).FontBold = False
                    .Range(row, 0, row, .Cols - 1).BackColor = Color.White
                    .Cell(row, 0).Text = CStr(dt.Rows(i)("Row_ID"))
                    .Cell(row, 1).Text = CStr(dt.Rows(i)("Est_Line"))
                    ' Numeric codes and hours are shown through GlobalState.DecimalFormat.
                    ' SaveQuantities turns them back into numbers with Val.
                    .Cell(row, 2).Text = Format(dt.Rows(i)("JOB_CATEGORY_CODE"), GlobalState.DecimalFormat)
                    .Cell(row, 3).Text = Format(dt.Rows(i)("CLASSIFICATION_CODE"), GlobalState.DecimalFormat)
                    .Cell(row, 4).Text = Format(dt.Rows(i)("LP_CODE"), GlobalState.DecimalFormat)
                    .Cell(row, 5).Text = Format(dt.Rows(i)("OP_CODE"), GlobalState.DecimalFormat)
                    .Cell(row, 6).Text = Format(dt.Rows(i)("HOURS_REG"), GlobalState.DecimalFormat)
                    .Cell(row, 7).Text = Format(dt.Rows(i)("HOURS_OT"), GlobalState.DecimalFormat)
                    .Cell(row, 8).Text = CStr(dt.Rows(i)("Date_Created"))
                    .Cell(row, 9).Text = CStr(dt.Rows(i)("EstimateID"))
                    .Cell(row, 10).Text = ""
                    .Range(row, 2, row, 7).Alignment = AlignmentEnum.RightCenter
                    tmpEstDate = dt.Rows(i)("Date_Created")


                    row += 1

                Next

                ' Column 1 was unlocked at the start of the fill and is locked again here, after
                ' all rows are written.
                .Column(1).Locked = True

                'Recalculate the column widths to take into consideration hidden columns.
                If GlobalState.BusinessType = 2 Then
                    .Column(3).Visible = False
                    .Column(4).Visible = False
                    .Column(6).Visible = False
                    .Column(5).Visible = False
                    .Column(7).Visible = False
                End If

                .Column(1).Width = CShort(UiHelpers.GetRemainingGridWidth(EstGrid, 1, 17) - 1)

            End With

        Catch Sx As SqlException
            GlobalState.LogError(Sx.Source, Sx.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills dt with every line of one estimate, joined to its estimate header for the date, ID and
    ''' colour.
    ''' </summary>
    Public Sub LoadRows(ByVal estID As String)
        Dim strSql As String = ""
        Dim sda As SqlDataAdapter

        Try
            ' Date_Created is converted with SQL Server style 1 (mm/dd/yy). Grouping in
            ' RenderSheet therefore compares dates by day text, not by full timestamp.
            strSql = "SELECT jbm_EstimateLine.Est_Line, jbm_EstimateLine.JOB_CATEGORY_CODE, jbm_EstimateLine.CLASSIFICATION_CODE, jbm_EstimateLine.LP_CODE, jbm_EstimateLine.OP_CODE, jbm_EstimateLine.HOURS_REG, jbm_EstimateLine.HOURS_OT, convert(varchar,[Date_Created],1) as 'Date_Created', jbm_Estimate.EstimateID, jbm_EstimateLine.Row_ID, jbm_Estimate.Color "
            strSql &= "FROM jbm_EstimateLine INNER JOIN jbm_Estimate ON jbm_EstimateLine.EstimateID = jbm_Estimate.EstimateID WHERE (((jbm_EstimateLine.EstimateID)=@EstimateID)) ORDER BY jbm_Estimate.Date_Created Desc, jbm_EstimateLine.Est_Line;"

            sda = New SqlDataAdapter
            sda.SelectCommand = New SqlCommand(strSql, GlobalState.DatabaseConnection)
            With sda.SelectCommand.Parameters
                .Clear()
                ' The estimate ID is passed as a parameter, not joined into the SQL text.
                .AddWithValue("@EstimateID", estID)
            End With

            dt = New DataTable
            sda.Fill(dt)

        Catch Sx As SqlException
            GlobalState.LogError(Sx.Source, Sx.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Removes an estimate's lines and then its header row. The two deletes are separate statements
    ''' outside a transaction.
    ''' </summary>
    Public Sub DeleteEntry(ByVal Est_ID As String)
        Dim strSql As String

        Try
            ' Lines are deleted first, so no jbm_EstimateLine row is left referring to an estimate
            ' that has already been removed.
            DataAccess.SaveValue("Delete FROM jbm_EstimateLine WHERE (((jbm_EstimateLine.EstimateID)=@Est_ID));", Est_ID)

            strSql = "Delete FROM jbm_Estimate WHERE (((jbm_Estimate.EstimateID)=@Est_ID));"

            With GlobalState.DatabaseCommand
                .CommandText = strSql
                .CommandType = CommandType.Text
                .Connection = GlobalState.DatabaseConnection
                .Parameters.Clear()
                .Parameters.AddWithValue("@Est_ID", Est_ID)
                .ExecuteNonQuery()
            End With
        Catch Sx As SqlException
            GlobalState.LogError(Sx.Source, Sx.Message, "")
            ' Unlike LoadRows and ClearPending, this logs the error and rethrows it, so the caller
            ' sees that the delete failed.
            Throw
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Inserts one jbm_EstimateLine row for each grid row with a positive Row_ID. All inserts share
    ''' one transaction, which is committed only if every insert succeeds.
    ''' </summary>
    Public Sub SaveQuantities(ByVal Est_ID As String, ByVal EstGrid As Grid)
        Dim strSql As String
        Dim i As Integer
        Dim tx As SqlTransaction = Nothing

        Try

            strSql = "Insert into jbm_EstimateLine (EstimateID , JOB_CATEGORY_CODE, CLASSIFICATION_CODE, LP_CODE, OP_CODE, HOURS_REG, HOURS_OT, Est_Line) Values (@Est_ID, @Job_Category, @Classification, @LP_Code, @OP_Code, @HOURS_REG, @HOURS_OT, @Est_Line)"
            tx = GlobalState.DatabaseConnection.BeginTransaction()


            For i = 0 To EstGrid.Rows - 1
                ' The header and heading rows leave column 0 empty, and Val("") is 0, so only data
                ' rows pass this test. Val also reads leading digits, so "12abc" counts as 12.
                If Val(EstGrid.Cell(i, 0).Text) > 0 Then
                    With GlobalState.DatabaseCommand
                        .CommandText = strSql
                        .CommandType = CommandType.Text
                        .Connection = GlobalState.DatabaseConnection
                        ' The shared command must be enlisted in the open transaction. A command
                        ' without it would fail while that transaction is pending on the
                        ' connection.
                        .Transaction = tx
                        With .Parameters
                            .Clear()
                            .AddWithValue("@Job_Category", Val(EstGrid.Cell(i, 2).Text))
                            .AddWithValue("@Classification", Val(EstGrid.Cell(i, 3).Text))
                            .AddWithValue("@LP_Code", Val(EstGrid.Cell(i, 4).Text))
                            .AddWithValue("@OP_Code", Val(EstGrid.Cell(i, 5).Text))
                            .AddWithValue("@HOURS_REG", Val(EstGrid.Cell(i, 6).Text))
                            .AddWithValue("@HOURS_OT", Val(EstGrid.Cell(i, 7).Text))
                            .AddWithValue("@Est_ID", Est_ID)
                            .AddWithValue("@Est_Line", Val(EstGrid.Cell(i, 1).Text))
                        End With
                        .ExecuteNonQuery()
                    End With
                End If
            Next
            ' This runs only when every insert succeeded. An exception jumps to the catch, which
            ' rolls back the inserts already executed and passes the exception on.
            tx.Commit()
            ' Detaches the finished transaction so that later users of the shared command,
            ' starting with ClearPending, do not carry a committed transaction.
            GlobalState.DatabaseCommand.Transaction = Nothing
            ' Runs after the commit and outside the transaction. Its failures are logged but do
            ' not undo the saved lines.
            ClearPending(Est_ID)
        Catch Sx As SqlException
            DataAccess.RollbackTransaction(tx)
            GlobalState.LogError(Sx.Source, Sx.Message, "")
            Throw
        Catch ex As Exception
            DataAccess.RollbackTransaction(tx)
            GlobalState.LogError(ex.Source, ex.Message, "")
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Sets the estimate's Date_Modified to the server time. Errors are logged and swallowed, so
    ''' callers are never told when the update fails.
    ''' </summary>
    Public Sub ClearPending(ByVal Est_ID As String)
        Dim strSql As String

        Try
            strSql = "UPDATE jbm_Estimate SET Date_Modified = GetDate() Where jbm_Estimate.EstimateID = @Est_ID;"

            With GlobalState.DatabaseCommand
                .CommandText = strSql
                .CommandType = CommandType.Text
                .Connection = GlobalState.DatabaseConnection
                With .Parameters
                    .Clear()
                    .AddWithValue("@Est_ID", Est_ID)
                End With
                .ExecuteNonQuery()
            End With
        Catch Sx As SqlException
            GlobalState.LogError(Sx.Source, Sx.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

End Class
