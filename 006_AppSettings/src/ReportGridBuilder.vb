' Loads the rows for an association id into a DataTable, lays them out in a FlexCell grid as
' grouped header and detail rows, and writes edited detail values back to the database. FillGrid
' calls LoadData first, which replaces the qualifierTable field that FillGrid then walks.
' SaveGridValues later reads the same grid, using hidden column 0 to tell detail rows from
' caption, header and spacer rows, and ends with RunUpdateQuery. RemoveRecords, SaveGridValues and
' RunUpdateQuery share GlobalState.DatabaseCommand, so each resets its text, type, connection and
' parameters first. Every method logs failures through GlobalState.LogError instead of throwing.
Imports App.Localization

Public Class ReportGridBuilder
    ''' <summary>
    ''' Rows from the last LoadData call; FillGrid walks them in order and starts a header block
    ''' whenever the group value changes, so rows of one group must be adjacent to share one block.
    ''' </summary>
    Dim qualifierTable As DataTable
    ''' <summary>
    ''' Column 0 holds the hidden value that marks detail rows, 1–7 the entry columns and 8–13
    ''' hidden copies of table values; column 14 is never written or hidden here.
    ''' </summary>
    Dim columnCount As Integer = 15
    ''' <summary>
    ''' Reloads the data, reshapes the grid and writes a caption row followed by, for each group, a
    ''' header row, an area header row and the detail rows.
    ''' </summary>
    Public Sub FillGrid(ByRef gComboEntriesList As FlexCell.Grid, ByVal associationId As String)
        Dim i As Integer
        Dim qualifierSortOrderNumber As Integer = 0
        Dim qualRow As Integer
        Dim qualGroupName As String = ""
        Dim recCount As Integer = 0
        Try
            '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            'code to populate the fields and qualifier drop down boxes
            '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            'Get the global fields available for this appraisal type
            LoadData(associationId)

            'Start by clearing the gComboEntriesList
            With gComboEntriesList
                .SelectionMode = CType(3, FlexCell.SelectionModeEnum)
                .AllowUserResizing = CType(0, FlexCell.ResizeEnum)
                .ScrollBars = CType(2, FlexCell.ScrollBarsEnum)
                ' Only text is cleared, across the old size, before Cols and Rows change; merges,
                ' bold and colours can survive, which is why each detail row resets them below.
                .Range(0, 0, .Rows - 1, .Cols - 1).ClearText()
                .Cols = columnCount
                ' Column 0 and columns 8–13 carry data that is never shown, so they are hidden
                ' before filling; columns 3–7 are hidden only after the loop.
                .Column(0).Visible = False
                .Column(8).Visible = False
                .Column(9).Visible = False
                .Column(10).Visible = False
                .Column(11).Visible = False
                .Column(12).Visible = False
                .Column(13).Visible = False
                .Column(1).Locked = False
                ' The row count starts from a stored string value read through DataAccess and
                ' converted with CInt; text that is not numeric throws and ends in the generic
                ' catch, leaving the grid only partly set up.
                recCount = CInt(DataAccess.GetStringValue(ProcessMemoryHelper.ResolveName(12568)))
                ' The layout uses 1 + 2N + G rows for N table rows in G groups. For rows A, A, B
                ' that is 1 + 6 + 2 = 9, and a stored value of 5 gives 5 + 3 + 1 = 9, so the
                ' stored value has to be at least N + G.
                recCount = recCount + qualifierTable.Rows.Count + 1
                .Rows = recCount
                '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                'Populate the header and detail records in the combo data entry flexcell object
                '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                .Range(qualifierSortOrderNumber, 1, qualifierSortOrderNumber, .Cols - 1).Locked = False
                ' Row 0 is the caption row: column 1 from GlobalState.UnitTypeText, columns 2–8
                ' from ResourceHelper by id, and 9–13 from resolved names.
                .Cell(qualifierSortOrderNumber, 1).Text = GlobalState.UnitTypeText
                .Cell(qualifierSortOrderNumber, 2).Text = ResourceHelper.GetLocalizedString(386, ProcessMemoryHelper.ResolveName(12572))
                .Cell(qualifierSortOrderNumber, 3).Text = ResourceHelper.GetLocalizedString(466, ProcessMemoryHelper.ResolveName(12576))
                .Cell(qualifierSortOrderNumber, 4).Text = ResourceHelper.GetLocalizedString(467, ProcessMemoryHelper.ResolveName(12580))
                .Cell(qualifierSortOrderNumber, 5).Text = ResourceHelper.GetLocalizedString(468, ProcessMemoryHelper.ResolveName(12584))
                .Cell(qualifierSortOrderNumber, 6).Text = ResourceHelper.GetLocalizedString(469, ProcessMemoryHelper.ResolveName(12588))
                .Cell(qualifierSortOrderNumber, 7).Text = ResourceHelper.GetLocalizedString(470, ProcessMemoryHelper.ResolveName(12592))
                .Cell(qualifierSortOrderNumber, 8).Text = ResourceHelper.GetLocalizedString(485, ProcessMemoryHelper.ResolveName(12596))
                .Cell(qualifierSortOrderNumber, 9).Text = ProcessMemoryHelper.ResolveName(12600)
                .Cell(qualifierSortOrderNumber, 10).Text = ProcessMemoryHelper.ResolveName(12604)
                .Cell(qualifierSortOrderNumber, 11).Text = ProcessMemoryHelper.ResolveName(12608)
                .Cell(qualifierSortOrderNumber, 12).Text = ProcessMemoryHelper.ResolveName(12612)
                .Cell(qualifierSortOrderNumber, 13).Text = ProcessMemoryHelper.ResolveName(12616)
                .Cell(qualifierSortOrderNumber, 1).Alignment = CType(6, FlexCell.AlignmentEnum)
                ' The caption row is unlocked only while its text is written, then locked and made
                ' bold with the background colour of cell (0, 0).
                .Range(qualifierSortOrderNumber, 0, qualifierSortOrderNumber, .Cols - 1).Locked = True
                For i = 0 To .Cols - 1
                    .Cell(qualifierSortOrderNumber, i).FontBold = True
                    .Cell(qualifierSortOrderNumber, i).BackColor = .Cell(0, 0).BackColor
                Next i
                ' Detail layout starts at row 1; qualifierSortOrderNumber is the next free grid
                ' row from here on.
                qualifierSortOrderNumber = qualifierSortOrderNumber + 1
                ' Trace for rows A, A, B: row 1 header A, row 2 area header, row 3 detail; row 4
                ' locked blank, row 5 detail; row 6 header B, row 7 area header, row 8 detail.
                For qualRow = 0 To qualifierTable.Rows.Count - 1
                    ' qualGroupName holds the group value of the previous detail row, so the block
                    ' below runs once per run of equal values.
                    If qualGroupName <> qualifierTable.Rows(qualRow)(ProcessMemoryHelper.ResolveName(12620)) Then
                        'headers
                        .Range(qualifierSortOrderNumber, 0, qualifierSortOrderNumber, .Cols - 1).Locked = False
                        .Range(qualifierSortOrderNumber, 0, qualifierSortOrderNumber, .Cols - 1).MergeCells = False
                        .Cell(qualifierSortOrderNumber, 1).BackColor = .Cell(0, 0).BackColor
                        ' Columns 1–7 are merged so the joined header text spans the visible
                        ' width.
                        .Range(qualifierSortOrderNumber, 1, qualifierSortOrderNumber, 7).Merge()
                        ' Four table fields joined by three resolved separators form the group
                        ' header caption.
                        .Cell(qualifierSortOrderNumber, 1).Text = CType(qualifierTable.Rows(qualRow)(ProcessMemoryHelper.ResolveName(12624)) & ProcessMemoryHelper.ResolveName(12628) & qualifierTable.Rows(qualRow)(ProcessMemoryHelper.ResolveName(12632)) & ProcessMemoryHelper.ResolveName(12636) & qualifierTable.Rows(qualRow)(ProcessMemoryHelper.ResolveName(12640)) & ProcessMemoryHelper.ResolveName(12644) & qualifierTable.Rows(qualRow)(ProcessMemoryHelper.ResolveName(12648)), String)
                        .Cell(qualifierSortOrderNumber, 1).Alignment = CType(10, FlexCell.AlignmentEnum)
                        .Cell(qualifierSortOrderNumber, 1).FontBold = True
                        .Cell(qualifierSortOrderNumber, 8).Text = CType(qualifierTable.Rows(qualRow)(ProcessMemoryHelper.ResolveName(12652)), String)
                        .Cell(qualifierSortOrderNumber, 9).Text = CType(qualifierTable.Rows(qualRow)(ProcessMemoryHelper.ResolveName(12656)), String)
                        .Cell(qualifierSortOrderNumber, 10).Text = CType(qualifierTable.Rows(qualRow)(ProcessMemoryHelper.ResolveName(12660)), String)
                        .Cell(qualifierSortOrderNumber, 11).Text = CType(qualifierTable.Rows(qualRow)(ProcessMemoryHelper.ResolveName(12664)), String)
                        .Cell(qualifierSortOrderNumber, 12).Text = CType(qualifierTable.Rows(qualRow)(ProcessMemoryHelper.ResolveName(12668)), String)
                        .Cell(qualifierSortOrderNumber, 13).Text = ProcessMemoryHelper.ResolveName(12672)
                        ' The area header is written at the new row without advancing; the shared
                        ' increment after the If moves past it.
                        qualifierSortOrderNumber = qualifierSortOrderNumber + 1
                        'Area Headers
                        .Range(qualifierSortOrderNumber, 0, qualifierSortOrderNumber, .Cols - 1).Locked = False
                        .Range(qualifierSortOrderNumber, 0, qualifierSortOrderNumber, .Cols - 1).MergeCells = False
                        .Cell(qualifierSortOrderNumber, 1).BackColor = .Cell(0, 0).BackColor
                        .Cell(qualifierSortOrderNumber, 1).FontBold = True
                        .Cell(qualifierSortOrderNumber, 1).Alignment = CType(6, FlexCell.AlignmentEnum)
                        .Range(qualifierSortOrderNumber, 1, qualifierSortOrderNumber, 7).Merge()
                        .Cell(qualifierSortOrderNumber, 1).Text = ResourceHelper.GetLocalizedString(330, ProcessMemoryHelper.ResolveName(12676))
                        .Cell(qualifierSortOrderNumber, 8).Text = CType(qualifierTable.Rows(qualRow)(ProcessMemoryHelper.ResolveName(12680)), String)
                        .Cell(qualifierSortOrderNumber, 9).Text = CType(qualifierTable.Rows(qualRow)(ProcessMemoryHelper.ResolveName(12684)), String)
                        .Cell(qualifierSortOrderNumber, 10).Text = CType(qualifierTable.Rows(qualRow)(ProcessMemoryHelper.ResolveName(12688)), String)
                        .Cell(qualifierSortOrderNumber, 11).Text = CType(qualifierTable.Rows(qualRow)(ProcessMemoryHelper.ResolveName(12692)), String)
                        .Cell(qualifierSortOrderNumber, 12).Text = CType(qualifierTable.Rows(qualRow)(ProcessMemoryHelper.ResolveName(12696)), String)
                        .Cell(qualifierSortOrderNumber, 13).Text = ProcessMemoryHelper.ResolveName(12700)
                    End If
                    'details
                    .Range(qualifierSortOrderNumber, 0, qualifierSortOrderNumber, .Cols - 1).Locked = True
                    qualifierSortOrderNumber = qualifierSortOrderNumber + 1
                    .Range(qualifierSortOrderNumber, 0, qualifierSortOrderNumber, .Cols - 1).Locked = False
                    .Range(qualifierSortOrderNumber, 1, qualifierSortOrderNumber, .Cols - 1).MergeCells = False
                    .Range(qualifierSortOrderNumber, 0, qualifierSortOrderNumber, .Cols - 1).FontBold = False
                    ' Merge, bold and colour are reset explicitly because clearing at the top
                    ' removed only text.
                    .Range(qualifierSortOrderNumber, 0, qualifierSortOrderNumber, .Cols - 1).BackColor = System.Drawing.Color.White
                    ' A positive value in hidden column 0 is the only thing SaveGridValues uses to
                    ' decide a row is saved.
                    .Cell(qualifierSortOrderNumber, 0).Text = CType(qualifierTable.Rows(qualRow)(ProcessMemoryHelper.ResolveName(12704)), String)
                    .Cell(qualifierSortOrderNumber, 1).Text = CType(qualifierTable.Rows(qualRow)(ProcessMemoryHelper.ResolveName(12708)), String)
                    ' The value in column 2 is shown through VB Format with
                    ' GlobalState.DecimalFormat and is read back later with Val.
                    .Cell(qualifierSortOrderNumber, 2).Text = Format(qualifierTable.Rows(qualRow)(ProcessMemoryHelper.ResolveName(12712)), GlobalState.DecimalFormat)
                    .Cell(qualifierSortOrderNumber, 8).Text = CType(qualifierTable.Rows(qualRow)(ProcessMemoryHelper.ResolveName(12716)), String)
                    .Cell(qualifierSortOrderNumber, 9).Text = CType(qualifierTable.Rows(qualRow)(ProcessMemoryHelper.ResolveName(12720)), String)
                    .Cell(qualifierSortOrderNumber, 10).Text = CType(qualifierTable.Rows(qualRow)(ProcessMemoryHelper.ResolveName(12724)), String)
                    .Cell(qualifierSortOrderNumber, 11).Text = CType(qualifierTable.Rows(qualRow)(ProcessMemoryHelper.ResolveName(12728)), String)
                    .Cell(qualifierSortOrderNumber, 12).Text = CType(qualifierTable.Rows(qualRow)(ProcessMemoryHelper.ResolveName(12732)), String)
                    ' Column 13 is empty on detail rows, while group and area header rows carry a
                    ' resolved value there.
                    .Cell(qualifierSortOrderNumber, 13).Text = ""
                    .Range(qualifierSortOrderNumber, 2, qualifierSortOrderNumber, 7).Alignment = CType(14, FlexCell.AlignmentEnum)
                    ' Recorded after the detail is written, so the next row is compared with this
                    ' row's group.
                    qualGroupName = CType(qualifierTable.Rows(qualRow)(ProcessMemoryHelper.ResolveName(12736)), String)
                    qualifierSortOrderNumber = qualifierSortOrderNumber + 1
                Next qualRow
                ' After filling, column 1 is locked for every row and columns 3–7 are hidden,
                ' leaving column 2 as the visible entry column next to the labels.
                .Column(1).Locked = True
                .Column(3).Visible = False
                .Column(4).Visible = False
                .Column(6).Visible = False
                .Column(5).Visible = False
                .Column(7).Visible = False
                ' Column 1 takes the width UiHelpers reports as remaining, less one, narrowed to
                ' Short.
                .Column(1).Width = CShort(UiHelpers.GetRemainingGridWidth(gComboEntriesList, 1, 17) - 1)
            'End of code to populate the fields and qualifier drop down boxes
            End With
        Catch ex As SqlClient.SqlException
            ' Both handlers log source and message only; the grid keeps whatever rows were written
            ' before the failure.
            GlobalState.LogError(ex.Source, ex.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Runs one parameterised select and stores the result in qualifierTable for FillGrid.
    ''' </summary>
    Public Sub LoadData(ByVal associationId As String)
        Dim daq As SqlClient.SqlDataAdapter
        Dim sqlText As String = ""
        Try
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '   Create command to select dataset, from procedure or query, using current or passed in parameters
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            sqlText = ProcessMemoryHelper.ResolveName(12740)
            sqlText += ProcessMemoryHelper.ResolveName(12744)
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' Get if dataset will contain any rows
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            daq = New SqlClient.SqlDataAdapter()
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' Have the adapter select the data
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            daq.SelectCommand = New SqlClient.SqlCommand(sqlText, GlobalState.DatabaseConnection)
            With daq.SelectCommand.Parameters
                .Clear()
                .AddWithValue(ProcessMemoryHelper.ResolveName(12748), associationId)
            End With
            ' A fresh table is created before Fill, so rows from an earlier load are not mixed
            ' into the new result.
            qualifierTable = New DataTable()
            daq.Fill(qualifierTable)
        Catch repEX As SqlClient.SqlException
            GlobalState.LogError(repEX.Source, repEX.Message, "")
        Catch repex As Exception
            GlobalState.LogError(repex.Source, repex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Saves associationId through DataAccess under a resolved key, then runs one parameterised
    ''' command for that id on the shared command object.
    ''' </summary>
    Public Sub RemoveRecords(ByVal associationId As String)
        Dim sqlText As String
        Try
            Call DataAccess.SaveValue(ProcessMemoryHelper.ResolveName(12752), associationId)
            sqlText = ProcessMemoryHelper.ResolveName(12756)
            ' Every property is set again because the command object is shared with the other
            ' methods and still holds their last text and parameters.
            With GlobalState.DatabaseCommand
                .CommandText = sqlText
                .CommandType = CommandType.Text
                .Connection = GlobalState.DatabaseConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(12760), associationId)
                .ExecuteNonQuery()
            End With
        Catch rex1 As SqlClient.SqlException
            GlobalState.LogError(rex1.Source, rex1.Message, "")
        Catch rex1 As Exception
            GlobalState.LogError(rex1.Source, rex1.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes each detail row of the grid through one parameterised command per row, then runs
    ''' RunUpdateQuery for the same association id.
    ''' </summary>
    Public Sub SaveGridValues(ByVal associationId As String, ByVal gComboEntriesList As FlexCell.Grid)
        Dim sqlText As String
        Dim row As Integer
        Try
            sqlText = ProcessMemoryHelper.ResolveName(12764)
            ' An exception in any row jumps to the catch, so later rows and the closing
            ' RunUpdateQuery call are skipped.
            For row = 0 To gComboEntriesList.Rows - 1
                ' Val of empty text is 0, so the caption, group header, area header and blank
                ' rows, which never get a column 0 value, are skipped.
                If Val(gComboEntriesList.Cell(row, 0).Text) > 0 Then
                    With GlobalState.DatabaseCommand
                        .CommandText = sqlText
                        .CommandType = CommandType.Text
                        .Connection = GlobalState.DatabaseConnection
                        With .Parameters
                            .Clear()
                            ' Val reads the leading numeric part of each cell as a Double; hidden
                            ' columns 3–7 that are still empty after FillGrid are sent as 0.
                            .AddWithValue(ProcessMemoryHelper.ResolveName(12768), Val(gComboEntriesList.Cell(row, 2).Text))
                            .AddWithValue(ProcessMemoryHelper.ResolveName(12772), Val(gComboEntriesList.Cell(row, 3).Text))
                            .AddWithValue(ProcessMemoryHelper.ResolveName(12776), Val(gComboEntriesList.Cell(row, 4).Text))
                            .AddWithValue(ProcessMemoryHelper.ResolveName(12780), Val(gComboEntriesList.Cell(row, 5).Text))
                            .AddWithValue(ProcessMemoryHelper.ResolveName(12784), Val(gComboEntriesList.Cell(row, 6).Text))
                            .AddWithValue(ProcessMemoryHelper.ResolveName(12788), Val(gComboEntriesList.Cell(row, 7).Text))
                            .AddWithValue(ProcessMemoryHelper.ResolveName(12792), associationId)
                            ' Column 0 and associationId are passed alongside the row's values so
                            ' the command can pick the record they belong to.
                            .AddWithValue(ProcessMemoryHelper.ResolveName(12796), Val(gComboEntriesList.Cell(row, 0).Text))
                        End With
                        .ExecuteNonQuery()
                    End With
                End If
            Next row
            'Now update this appraisers access to data
            RunUpdateQuery(associationId)
        Catch ex As SqlClient.SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs one parameterised command for associationId on the shared command; SaveGridValues calls
    ''' it after all rows are written.
    ''' </summary>
    Public Sub RunUpdateQuery(ByVal associationId As String)
        Dim sqlText As String
        Try
            sqlText = ProcessMemoryHelper.ResolveName(12800)
            With GlobalState.DatabaseCommand
                .CommandText = sqlText
                .CommandType = CommandType.Text
                .Connection = GlobalState.DatabaseConnection
                With .Parameters
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(12804), associationId)
                End With
                .ExecuteNonQuery()
            End With
        Catch ex As SqlClient.SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
End Class
