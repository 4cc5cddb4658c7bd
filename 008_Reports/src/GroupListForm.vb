' A search form that lists groups in dgList, filters them by group name, contact, address, birth
' date and remark, and lets the user add, edit, delete, print and preview them. Add, edit, find,
' reset and delete each finish by calling grInitGrid. grInitGrid copies the search boxes into the
' dtSearchRelated dictionary and hands that dictionary and the grid to objGroup.ApplyGroupFilter.
' It then repositions the select-all checkbox, updates the row-count heading and button states,
' and reapplies the last user sort. The print and preview handlers reuse the dictionary and the
' criteria string saved by the last grInitGrid, so they reflect the last search run, not edits
' typed since. objGroup is created in Load before the first grid fill and released when the form
' closes.
Imports ComponentFactory.Krypton.Toolkit

Public Class GroupListForm

    ''' <summary>
    ''' Prefix for every location string passed to AppState.HandleError; each handler appends its
    ''' own suffix.
    ''' </summary>
    Private strModuleName As String = Resources2.StringTable.GetString2(142320)
    Private objGroup As GroupReportService
    ''' <summary>
    ''' Search values keyed by a fixed field number. grInitLookUps resets keys 0 to 217 to empty
    ''' strings, and grGetSearchRelated then overwrites a few of them from the boxes.
    ''' </summary>
    Private dtSearchRelated As Dictionary(Of Integer, String)

    ''' <summary>
    ''' Stays False until Load has finished; dgList_CellClick ignores clicks while it is False.
    ''' </summary>
    Private isLoadingGrid As Boolean
    ''' <summary>
    ''' Set while dgList_CellClick updates chkAll, so that chkAll_CheckedChanged does not push the
    ''' new state onto every row.
    ''' </summary>
    Private selectGroupRowChange As Boolean

    ''' <summary>
    ''' Criteria string returned by the last ApplyGroupFilter call; the print and preview handlers
    ''' pass it on unchanged.
    ''' </summary>
    Private gstrSelectCriteria As String = ""
    ''' <summary>
    ''' Stores DataGridView.SortOrder minus one, which lines up with ListSortDirection for the
    ''' re-sort in grInitGrid.
    ''' </summary>
    Private giSortDirection As Integer
    ''' <summary>
    ''' Stays 0 until the user sorts; grInitGrid only re-sorts when this is above 1.
    ''' </summary>
    Private giSortedColumnIndex As Integer

    ''' <summary>
    ''' Wires each search box's GotFocus to SalesHelpers.SelectAllText.
    ''' </summary>
    Private Sub ntRegisterTextboxEnterEvent()
        AddHandler txtGroupName.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtStreet.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtFirstName.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtCity.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtState.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler ZipBox.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtLastName.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtRemark.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtState.GotFocus, AddressOf SalesHelpers.SelectAllText
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click

        Try
            Me.Close()
        Catch ex As Exception
            AppState.HandleError(strModuleName & Resources2.StringTable.GetString2(142696), ex.Message, "")
        End Try
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click

        Try
            ' Puts the group info form into action 0 with selected id -1, then reloads the grid
            ' using the current search boxes.
            My.Forms.GetGroupInfo().SetGroupAction(0)
            My.Forms.GetGroupInfo().SetSelectedGroupId(-1)
            My.Forms.SetGroupInfo(Nothing)

            Call grInitGrid()

        Catch ex As Exception
            AppState.HandleError(strModuleName & Resources2.StringTable.GetString2(142700), ex.Message, "")
        End Try
    End Sub

    Private Sub mdiGUI_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub PatientGroupSearch_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Try

            objGroup = Nothing
        Catch ex As Exception
            AppState.HandleError(strModuleName & Resources2.StringTable.GetString2(142704), ex.Message, "")
        End Try
    End Sub

    Private Sub PatientGroupSearch_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try

            isLoadingGrid = False
            ' Reuses the icon of TapeChartForm.
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            ' Must be created before grInitLookUps, because that call reaches grInitGrid, which
            ' uses objGroup.
            objGroup = New GroupReportService

            Call grSetFormLayout()

            'Set event handler
            ntRegisterTextboxEnterEvent()

            ' Clears the search boxes, binds the country list and performs the first grid load.
            Call grInitLookUps()

            selectGroupRowChange = False

            ' Set last, so that only clicks after the first load reach the row checkbox logic.
            isLoadingGrid = True

        Catch ex As Exception
            AppState.HandleError(strModuleName & Resources2.StringTable.GetString2(142708), ex.Message, "")
        End Try
    End Sub

    Private Sub dgList_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles dgList.DoubleClick

        Try
            ' Double-clicking anywhere on the grid behaves exactly like the Edit button.
            btnEdit_Click(sender, e)
        Catch ex As Exception
            AppState.HandleError(strModuleName & Resources2.StringTable.GetString2(142812), ex.Message, "")
        End Try
    End Sub

    Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEdit.Click
        Dim intPatientNonPivotSelect, intSelectedRowIndex As Integer

        Try

            'Check for error
            If dgList.RowCount = 0 Then Exit Sub

            ' The row index is remembered so the same position can be reselected after the reload.
            ' If rows exist but none is selected, SelectedRows(0) throws and HandleError reports
            ' it.
            intSelectedRowIndex = dgList.SelectedRows(0).Index
            intPatientNonPivotSelect = dgList.SelectedRows(0).Cells(Resources2.StringTable.GetString2(142712)).Value

            ' Action 1 together with the id read from the selected row puts the group info form
            ' into edit mode for that group.
            My.Forms.GetGroupInfo().SetGroupAction(1)
            My.Forms.GetGroupInfo().SetSelectedGroupId(intPatientNonPivotSelect)
            My.Forms.SetGroupInfo(Nothing)
            Call grInitGrid()

            ' Selection is restored by position, not by id.
            Call SalesHelpers.SelectRowAndCell(dgList, intSelectedRowIndex)


        Catch ex As Exception
            AppState.HandleError(strModuleName & Resources2.StringTable.GetString2(142716), ex.Message, "")
        End Try
    End Sub

    Private Sub grInitLookUps()
        Dim intField As Integer
        Dim strFields As String

        Try

            're-initialise search fields
            dtSearchRelated = New Dictionary(Of Integer, String)
            ' Creates 218 keys, 0 to 217, each holding "". Every slot the filter or report may
            ' read therefore exists and is empty unless grGetSearchRelated fills it.
            For intField = 0 To 217
                dtSearchRelated.Add(intField, "")
            Next

            txtGroupName.Text = ""
            txtLastName.Text = ""
            txtFirstName.Text = ""
            txtStreet.Text = ""
            txtCity.Text = ""
            txtState.Text = ""
            ZipBox.Text = ""
            txtRemark.Text = ""

            strFields = Resources2.StringTable.GetString2(142720)
            ' Loads the country lookup into cboCountry, then clears the selection so no country
            ' filters the first search.
            Call DatabaseModule.BindLookupControl(strFields, cboCountry, False, False)
            cboCountry.SelectedIndex = -1

            ' An unchecked date picker makes grGetSearchRelated send an empty birth-date value.
            dtDateOfBirth.Checked = False

            'Re-initialise grid
            Call grInitGrid()

        Catch ex As Exception
            AppState.HandleError(strModuleName & Resources2.StringTable.GetString2(142724), ex.Message, "")
        End Try
    End Sub

    Private Sub btnFind_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFind.Click

        Try
            'Re-initialise grid
            Call grInitGrid()
        Catch ex As Exception
            AppState.HandleError(strModuleName & Resources2.StringTable.GetString2(142728), ex.Message, "")
        End Try
    End Sub

    Private Sub grSetButtonState(ByVal blnAdd As Boolean, ByVal blnDelete As Boolean, ByVal blnEdit As Boolean, _
                                 ByVal blnReset As Boolean, ByVal blnPrint As Boolean, _
                                 ByVal blnExport As Boolean, Optional ByVal blnEnable As Boolean = True)
        Try
            blnExport = True
            btnAdd.Enabled = blnAdd
            btnDelete.Enabled = blnDelete
            btnEdit.Enabled = blnEdit
            ' btnReset takes Krypton's ButtonEnabled enum instead of a Boolean, so the flag is
            ' translated here.
            If blnReset Then
                btnReset.Enabled = ButtonEnabled.True
            Else
                btnReset.Enabled = ButtonEnabled.False
            End If
            ' Print is enabled by the same flag as Delete, so it follows whether the grid has
            ' rows.
            btnPrint.Enabled = blnDelete

        Catch ex As Exception
            AppState.HandleError(strModuleName & Resources2.StringTable.GetString2(142732), ex.Message, "")
        End Try

    End Sub

    Private Sub grSetButtonBasedOnRows()
        Try
            ' An empty grid leaves only Add and Reset usable; any rows enable every button.
            If dgList.Rows.Count < 1 Then
                Call grSetButtonState(True, False, False, True, False, False, False)
            Else
                Call grSetButtonState(True, True, True, True, True, True)
            End If


        Catch ex As Exception
            AppState.HandleError(strModuleName & Resources2.StringTable.GetString2(142736), ex.Message, "")
        End Try

    End Sub

    Private Sub btnReset_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReset.Click
        Try

            ' Reset uses the same routine as Load: clear the boxes, rebind the country list,
            ' reload the grid.
            Call grInitLookUps()

        Catch ex As Exception
            AppState.HandleError(strModuleName & Resources2.StringTable.GetString2(142740), ex.Message, "")
        End Try
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        Dim i As Integer
        Dim id As Integer
        Dim redundantSrc As New GroupReportService
        Dim sReturnMSGFinal As String
        Dim sReturnMSG As String
        Dim objdeleteGroup As RateImporter

        Try

            'Check for error
            If dgList.RowCount = 0 Then Exit Sub
            sReturnMSGFinal = ""
            sReturnMSG = ""
            ' At least one row must be ticked in the checkbox column; otherwise the user gets a
            ' message and nothing is deleted.
            If SalesHelpers.CountCheckedRows(dgList) = 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetText(107, Resources2.StringTable.GetString2(142744)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            If zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(142748), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                Exit Sub
            End If

            ' Column 0 holds each row's checkbox; only ticked rows are processed.
            For i = 0 To dgList.Rows.Count - 1
                If Me.dgList.Item(0, i).Value = True Then
                    id = Me.dgList.Item(Resources2.StringTable.GetString2(142752), i).Value.ToString

                    ' Groups for which IsGroupEnabled returns True are kept. The value queried for
                    ' each such id is appended to sReturnMSG, followed by a separator, for the
                    ' message shown after the loop.
                    If redundantSrc.IsGroupEnabled(id) Then
                        sReturnMSG = sReturnMSG & DatabaseModule.QueryString(Resources2.StringTable.GetString2(142756) & id & Resources2.StringTable.GetString2(142760)) & Resources2.StringTable.GetString2(142764)
                    Else
                        objdeleteGroup = Nothing
                        objdeleteGroup = New RateImporter
                        ' Groups that are not enabled are passed to
                        ' RateImporter.DeleteExportFiles, using a new instance for each row.
                        Call objdeleteGroup.DeleteExportFiles(id)
                        objdeleteGroup = Nothing
                    End If

                End If
            Next
            If sReturnMSG <> "" Then
                ' Mid with length Len - 1 drops the final character, which belongs to the
                ' separator appended after the last collected value, before the list is wrapped in
                ' the message text.
                sReturnMSG = Resources2.StringTable.GetString2(142768) & Mid(sReturnMSG, 1, Len(sReturnMSG) - 1) & Resources2.StringTable.GetString2(142772)
                ' Catalog message 1180 has a placeholder, which is replaced by the list of kept
                ' groups.
                zaldetiaMsgBox.Show(MessageCatalog.GetText(1180, Resources2.StringTable.GetString2(142776)).Replace(Resources2.StringTable.GetString2(142780), sReturnMSG), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            ' The grid is reloaded even when every ticked group was kept, so checkboxes and counts
            ' are refreshed.
            Call grInitGrid()

        Catch ex As Exception
            AppState.HandleError(strModuleName & Resources2.StringTable.GetString2(142784), ex.Message, "")
        End Try
    End Sub

    Private Sub dgList_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgList.CellClick
        Try
            ' Header clicks arrive with RowIndex -1 and are ignored, as are clicks before Load
            ' completes.
            If isLoadingGrid = False Or e.RowIndex = -1 Then Exit Sub

            Select Case e.ColumnIndex

                Case 0
                    selectGroupRowChange = True
                    ' A cell that reads True clears chkAll. Otherwise the clicked row counts as
                    ' one more ticked row: with 5 rows and 4 already ticked, 4 + 1 >= 5 sets
                    ' chkAll.
                    If dgList.Item(0, e.RowIndex).EditedFormattedValue = True Then
                        chkAll.Checked = False
                    ElseIf SalesHelpers.CountCheckedRows(dgList) + 1 >= dgList.Rows.Count Then
                        chkAll.Checked = True
                    Else
                        chkAll.Checked = False
                    End If
                    selectGroupRowChange = False

            End Select
        Catch ex As Exception
            AppState.HandleError(strModuleName & Resources2.StringTable.GetString2(142788), ex.Message, "")
        End Try
    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkAll.CheckedChanged
        Try

            ' Skipped while dgList_CellClick is changing chkAll. A user change is passed to
            ' SalesHelpers.SetColumnChecked for column 0.
            If selectGroupRowChange Then Exit Sub
            SalesHelpers.SetColumnChecked(dgList, chkAll.CheckState, 0)
        Catch ex As Exception
            AppState.HandleError(strModuleName & Resources2.StringTable.GetString2(142792), ex.Message, "")
        End Try
    End Sub

    Private Sub grSetFormLayout()
    End Sub

    ''' <summary>
    ''' Copies the trimmed search boxes into fixed keys of dtSearchRelated.
    ''' </summary>
    Private Sub grGetSearchRelated()
        Try
            With Me.dtSearchRelated
                .Item(6) = Trim(txtLastName.Text)
                .Item(4) = Trim(txtFirstName.Text)
                ' When AppState.ViewIndex is 2, the address goes into keys 9 to 13; otherwise it
                ' goes into keys 29 to 33. The block not chosen keeps its previous values.
                If AppState.ViewIndex = 2 Then
                    .Item(9) = Trim(txtStreet.Text)
                    .Item(10) = Trim(txtCity.Text)
                    .Item(11) = Trim(txtState.Text)
                    .Item(12) = Trim(ZipBox.Text)
                    .Item(13) = Trim(cboCountry.Text)
                Else
                    .Item(29) = Trim(txtStreet.Text)
                    .Item(30) = Trim(txtCity.Text)
                    .Item(31) = Trim(txtState.Text)
                    .Item(32) = Trim(ZipBox.Text)
                    .Item(33) = Trim(cboCountry.Text)
                End If
                If dtDateOfBirth.Checked Then
                    ' The picked date is passed through DateFormatting.FormatDate as a string; an
                    ' unchecked picker stores "" in key 79.
                    .Item(79) = DateFormatting.FormatDate(CStr(dtDateOfBirth.Value), False, True, True)
                Else
                    .Item(79) = ""
                End If
                .Item(188) = Trim(txtGroupName.Text)
                .Item(81) = Trim(txtRemark.Text)
            End With
        Catch ex As Exception
            AppState.HandleError(strModuleName & Resources2.StringTable.GetString2(142796), ex.Message, "")
        End Try
    End Sub

    Private Sub grInitGrid()
        Try

            'Set search parameters
            Call grGetSearchRelated()

            'Initialise grid
            chkAll.Checked = False
            ' Gets the grid and the freshly filled dictionary; the returned criteria are kept for
            ' printing.
            gstrSelectCriteria = objGroup.ApplyGroupFilter(dgList, dtSearchRelated, True)


            'Set position for the select all checkbox
            chkAll.Visible = If(dgList.RowCount = 0, False, True)
            ' Centres the checkbox over the column 0 header. For example, a grid at Y 100 with a
            ' 24-pixel header gives 100 + 12 - 5 = 107.
            chkAll.Top = dgList.Location.Y + (dgList.ColumnHeadersHeight / 2) - 5
            chkAll.Left = dgList.Location.X + 3

            ' The group box heading shows the row count followed by catalog text 105.
            gbMiddle.ValuesSecondary.Heading = dgList.RowCount & MessageCatalog.GetText(105, Resources2.StringTable.GetString2(142800))


            ' Button states depend on the row count just loaded, so they are set after the filter
            ' runs.
            Call grSetButtonBasedOnRows()
            'Make sort works
            If giSortedColumnIndex > 1 Then
                ' Reloading the grid loses the user's sort, so the saved column and direction are
                ' applied again.
                dgList.Sort(dgList.Columns(giSortedColumnIndex), giSortDirection)
            End If

        Catch ex As Exception
            AppState.HandleError(strModuleName & Resources2.StringTable.GetString2(142804), ex.Message, "")
        End Try

    End Sub

    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPrint.Click

        Try

            ' Print and the print menu item pass True, and Preview passes False. All three send
            ' the dictionary and criteria from the last grid load.
            Call My.Forms.GetDailyPrint().gtInitialiseReportPatientGroup(dtSearchRelated, True, gstrSelectCriteria)
            My.Forms.SetDailyPrint(Nothing)
        Catch ex As Exception
            AppState.HandleError(strModuleName & ".btnPrint_Click", ex.Message, "")
        End Try
    End Sub

    Private Sub dgList_Sorted(ByVal sender As Object, ByVal e As EventArgs) Handles dgList.Sorted
        Try
            ' SortOrder is Ascending = 1 or Descending = 2, so subtracting one gives 0 or 1. For
            ' example, Descending 2 becomes 1, which is ListSortDirection.Descending when replayed
            ' in grInitGrid.
            giSortDirection = dgList.SortOrder - 1
            giSortedColumnIndex = dgList.SortedColumn.Index

        Catch ex As Exception
            AppState.HandleError(strModuleName & Resources2.StringTable.GetString2(142824), ex.Message, "")
        End Try
    End Sub
    Private Sub MenuItem1_Click(sender As Object, e As EventArgs) Handles mnuPrintGroupInfo.Click
        Try
            Call My.Forms.GetDailyPrint().gtInitialiseReportPatientGroup(dtSearchRelated, True, gstrSelectCriteria)
            My.Forms.SetDailyPrint(Nothing)
        Catch ex As Exception
            AppState.HandleError(strModuleName & ".gtInitialiseReportPatientGroup", ex.Message, "")
        End Try
    End Sub

    Private Sub mnuPreviewGroupInfo_Click(sender As Object, e As EventArgs) Handles mnuPreviewGroupInfo.Click
        Try
            Call My.Forms.GetDailyPrint().gtInitialiseReportPatientGroup(dtSearchRelated, False, gstrSelectCriteria)
            My.Forms.SetDailyPrint(Nothing)
        Catch ex As Exception
            AppState.HandleError(strModuleName & ".gtInitialiseReportPatientGroup", ex.Message, "")
        End Try
    End Sub
End Class
