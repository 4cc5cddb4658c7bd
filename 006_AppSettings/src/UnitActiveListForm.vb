' Shows a read-only grid of records loaded through Record3, lets the user filter rows by their
' active flag and opens an edit dialog for the selected row. On load, the button images are set,
' the grid's columns are built, and then the rows are filled, in that order. The filter buttons
' only re-run the visibility pass, which also sets column widths and the count in the heading.
' After an edit, the whole grid is reloaded and the same row index is selected again.
Imports ComponentFactory.Krypton.Toolkit

Public Class UnitActiveListForm
    ''' <summary>
    ''' Most handlers join this prefix with their own name to form the source passed to
    ''' GlobalState.LogError.
    ''' </summary>
    Dim mstrModuleName As String = "frmToleranceList"

    Private Sub xSetGridView()
        Try
            With dgList
                ' Clearing the data source and columns leaves the grid unbound, so
                ' xSetGridViewData can add rows by hand with Rows.Add.
                .DataSource = Nothing
                .Columns.Clear()
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeColumns = True
                .AllowUserToResizeRows = False
                .ColumnHeadersHeight = 24
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .BackgroundColor = Color.White
                .MultiSelect = False
                .GridStyles.StyleColumn = GridStyle.List
                .ReadOnly = True
                ' Creates five unbound columns that later code addresses by position: 0 holds the
                ' hidden ID, 1 the label, 2 to 4 description, note and active flag.
                .ColumnCount = 5
                .Columns.Item(0).Visible = False
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .MultiSelect = False

                .Columns.Item(0).HeaderText = "ID"
                .Columns.Item(1).HeaderText = "Code"
                .Columns.Item(2).HeaderText = "Description"
                .Columns.Item(3).HeaderText = "Note"
                .Columns.Item(4).HeaderText = "Active"
            End With
        Catch ex As Exception
            GlobalState.LogError(mstrModuleName & ".xSetGridView", ex.Message, "")
        End Try
    End Sub

    Private Sub xSetGridViewData()
        Dim dr As DataRow = Nothing
        Dim dt As DataTable
        Dim obj As Record3
        Dim strActive As String = ""
        Try
            obj = New Record3()
            dt = obj.LoadAll()
            ' The grid is emptied before reloading so rows are not duplicated; if LoadAll returns
            ' Nothing, the grid simply stays empty.
            dgList.Rows.Clear()
            If dt IsNot Nothing Then
                For i As Integer = 0 To dt.Rows.Count - 1 Step 1
                    dr = dt.Rows(i)
                    dgList.Rows.Add()
                    ' The placeholder new row is disabled, so the last row is always the one just
                    ' added.
                    With dgList.Rows(dgList.RowCount - 1)
                        .Cells(0).Value = dr("ID")
                        .Cells(2).Value = dr("DESC")
                        .Cells(3).Value = dr("NOTE")
                        .Cells(4).Value = dr("ACTIVE")
                        ' MOC_ID is turned into a label for the Code column. For example, 3 gives
                        ' "Process Master", and any value outside 1 to 15 gives an empty string.
                        Select Case dr("MOC_ID")
                            Case 1 : strActive = "Collection Data"
                            Case 2 : strActive = "Collection Data Char.Short"
                            Case 3 : strActive = "Process Master"
                            Case 4 : strActive = "Process Operation"
                            Case 5 : strActive = "Process Characteristic"
                            Case 6 : strActive = "Process Operation Characteristic"
                            Case 7 : strActive = "Machine Operation Package"
                            Case 8 : strActive = "Machine/Equipment Master"
                            Case 9 : strActive = "Machine/Equipment Operation Package"
                            Case 10 : strActive = "Quatity/Collection Frequency"
                            Case 11 : strActive = "Quatity/Collection Frequency Item"
                            Case 12 : strActive = "Doc Number"
                            Case 13 : strActive = "Operator Qualify"
                            Case 14 : strActive = "Option"
                            Case 15 : strActive = "Caracteristic Usage"
                            Case Else : strActive = ""
                        End Select
                        .Cells(1).Value = strActive
                    End With
                Next
            End If

            ' Reapplies the current filter and sizing to the freshly loaded rows.
            xSetGridDefault()
        Catch ex As Exception
            GlobalState.LogError(mstrModuleName & ".xSetGridViewData", ex.Message, "")
        End Try
    End Sub

    Private Sub xSetGridDefault()
        Dim bSelected As Boolean
        Dim nTotal As Integer = 0
        bSelected = False
        Try
            With dgList
                .Columns(1).Width = 140
                .Columns(2).Width = 140
                .Columns(4).Width = 100
                For i As Integer = 0 To .Rows.Count - 1 Step 1
                    ' A row shows when All is checked or its active cell matches the checked
                    ' button. For example, with Active checked and flags True, False, True, rows 0
                    ' and 2 show and nTotal ends at 2.
                    If btnAll.Checked Or (btnActive.Checked And .Rows(i).Cells(4).Value = True) Or (btnDeactive.Checked And .Rows(i).Cells(4).Value = False) Then
                        .Rows(i).Visible = True
                        nTotal = nTotal + 1
                        ' Only the first visible row is selected.
                        If bSelected = False Then
                            .Rows(i).Selected = True
                            bSelected = True
                        End If
                    Else
                        .Rows(i).Visible = False
                    End If
                Next
                ' The Note column gets whatever width remains after the fixed widths of columns 1,
                ' 2 and 4.
                .Columns(3).Width = UiHelpers.GetRemainingWidth(dgList, 3, 15, False)
                ' The heading shows the visible row count directly followed by localized string
                ' 522, with "List" as its default text.
                gbMain.ValuesSecondary.Heading = nTotal & ResourceHelper.GetLocalizedString(522, "List")
            End With

        Catch ex As Exception
            GlobalState.LogError(mstrModuleName & ".xSetGridDefault", ex.Message, "")
        End Try
    End Sub

    Private Sub xSetButtonsImages()
        ' Button images come from the main form's IconStatus image list, looked up by key.
        Dim mainForm As FloorPlanForm = My.Forms.FloorPlanForm
        With btnAll
            .StateCommon.Back.Image = mainForm.IconStatus.Images("all-16")
            .StateCommon.Back.ImageStyle = PaletteImageStyle.TileFlipXY
        End With
        With btnActive
            .StateCommon.Back.Image = mainForm.IconStatus.Images("active2-16")
            .StateCommon.Back.ImageStyle = PaletteImageStyle.TileFlipXY
        End With
        With btnDeactive
            .StateCommon.Back.Image = mainForm.IconStatus.Images("deactive2-16")
            .StateCommon.Back.ImageStyle = PaletteImageStyle.TileFlipXY
        End With
        mainForm = Nothing
    End Sub

    Private Sub xFormLoad(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Try
            Me.Icon = My.Forms.FloorPlanForm.Icon : Me.AllowFormChrome = True
            'Set images
            xSetButtonsImages()
            'set grid View
            xSetGridView()
            'set grid view data
            xSetGridViewData()

        Catch ex As Exception
            GlobalState.LogError(mstrModuleName & ".xFormLoad", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' These are Click events, so only the filter is reapplied; no data is reloaded.
    ''' </summary>
    Private Sub xCheckedChanged(sender As System.Object, e As System.EventArgs) Handles btnAll.Click, btnActive.Click, btnDeactive.Click
        Try
            xSetGridDefault()
        Catch ex As Exception
            GlobalState.LogError(mstrModuleName & ".xCheckedChanged", ex.Message, "")
        End Try
    End Sub

    Private Sub xClose(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub xEdit(sender As Object, e As EventArgs) Handles btnEdit.Click
        If dgList.SelectedRows.Count <= 0 Then Return
        Dim nSelectedIdx As Integer
        Dim f As PromotionEditForm
        Try
            ' The index is saved before the dialog opens so the selection can be restored after
            ' the reload.
            nSelectedIdx = dgList.SelectedRows(0).Index
            f = New PromotionEditForm
            With f
                ' The ID comes from the hidden column 0, and the dialog title uses the label shown
                ' in column 1.
                .RecordId = CInt(dgList.SelectedRows(0).Cells(0).Value)
                .Title = CStr(dgList.SelectedRows(0).Cells(1).Value)
                .ShowDialog()
            End With
        Catch ex As Exception
            GlobalState.LogError(mstrModuleName & ".xEdit", ex.Message, "")
        Finally
            ' The Finally block runs even if the dialog fails, so the grid is always reloaded.
            ' Selecting the old index may land on a different record if the reload changed the
            ' rows.
            If f IsNot Nothing Then f.Dispose()
            f = Nothing
            xSetGridViewData()
            UiHelpers.SelectRow(dgList, nSelectedIdx)
        End Try
    End Sub

    Private Sub dgList_DoubleClick(sender As Object, e As EventArgs) Handles dgList.DoubleClick
        Try
            If dgList.SelectedRows.Count = 0 Then Return
            xEdit(sender, e)
        Catch ex As Exception
            ' Unlike the other handlers, this one logs the exception's Source rather than the
            ' module prefix.
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
End Class
