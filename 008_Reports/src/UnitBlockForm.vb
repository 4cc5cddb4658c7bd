' Lists unit block records in dgList, filtered by a building, floor, unit type and unit cascade of
' combo boxes plus an optional date range. Add and edit go through an edit form fetched from
' My.Forms, and the grid is reloaded afterwards. Delete walks the checked rows, deletes each
' through objWKProfile and gathers one date span per key, which is sent to CrsRequestService when
' AppState.IsCrsLicensed. Load must create objWKProfile and fill the combos before LoadGridFind
' reads their SelectedValue. blnIsFormLoaded and blnIsDGCheckBoxClick keep event handlers from
' reacting to the form's own changes, and the remembered sort column and order are reapplied on
' every reload.
Imports ZALDETIA.Utilities.MessageBoxes
Imports ZALDETIA.Service.Profiles.Entities.ProfilesUnitBlock
Imports ELTETIX.Libraries

Public Class UnitBlockForm
    ''' <summary>
    ''' Type name used as the prefix of every AppState.HandleError source string, such as
    ''' "UnitBlockForm.btnDelete_Click".
    ''' </summary>
    Dim strClassName As String
    ''' <summary>
    ''' Working record shared by LoadGridFind and btnDelete_Click; it is created in Load and
    ''' released on closing.
    ''' </summary>
    Dim objWKProfile As UnitRecord
    ''' <summary>
    ''' Set while dgList_CellClick updates chkAll, so chkAll_CheckedChanged does not push that state
    ''' back onto every row.
    ''' </summary>
    Dim blnIsDGCheckBoxClick As Boolean
    ''' <summary>
    ''' False until Load finishes, so the combo change handlers ignore the selections made while the
    ''' combos are first filled.
    ''' </summary>
    Dim blnIsFormLoaded As Boolean

    ''' <summary>
    ''' กำหนดเมื่อต้องการปรับการเรียงลำดับ 1 ครั้งนับที่ต่อจากคลิกเช่นคลิก Sort ของ Column แรกเป็นสัญลักษณ์มโนทัสน์ 0 = Asc 1 = Desc
    ''' </summary>
    Private intGridSortType As Integer

    ''' <summary>
    ''' Index of the grid column last sorted by the user, captured in dgList_Sorted and passed to
    ''' LoadGridData so a reload keeps the order.
    ''' </summary>
    Private intGridSortByColumn As Integer

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        ' Set before InitializeComponent so error messages from any later handler carry the class
        ' name.
        strClassName = Me.GetType.Name

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

#Region "Event"


    Private Sub fyProAccount_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        ' Raises this form above other windows whenever it gains focus.
        Me.BringToFront()

    End Sub

    Private Sub fyProAccount_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try
            ' Drops the working record; the Load handler creates a new one.
            objWKProfile = Nothing
        Catch ex As Exception
            AppState.HandleError(strClassName & ".fyProAccount_FormClosing", ex.Message, "")
        End Try

    End Sub

    Private Sub fyProAccount_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Try
            blnIsFormLoaded = False

            ' Uses the tape chart form's icon.
            Me.Icon = CType(My.Forms.TapeChartForm, Form).Icon

            Me.AllowFormChrome = AppState.allowFormChrome
            ' Above 96 DPI the header content and button padding of gbTop are tightened.
            If Common.GetDPI(CType(Me, Form)) > 96 Then
                gbTop.StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
                gbTop.StateCommon.HeaderPrimary.ButtonPadding = New Padding(-1, -2, -1, -2)
            End If

            ' The record must exist before LoadGridFind, which calls LoadGridData on it.
            objWKProfile = New UnitRecord
            gbTopInitialMyControls()
            LoadMyControls()
            LoadGridFind()
            InitialPrintMenu()

            blnIsDGCheckBoxClick = False

            ' From here on, combo selection changes reload their dependent lists.
            blnIsFormLoaded = True
        Catch ex As Exception
            AppState.HandleError(strClassName & ".fyProAccount_Load", ex.Message, "")
        End Try

    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        Try
            ' Add mode is 0 and edit mode is 1; the empty key (Date.MinValue, 0, 0) means no
            ' existing record is addressed.
            My.Forms.GetUnitBlockEdit().SetEditMode(0)
            My.Forms.GetUnitBlockEdit().SetCurrentKey(Date.MinValue, 0, 0)
            ' Clears the My.Forms slot for the edit form after use, then the grid is rebuilt to
            ' show any saved change.
            My.Forms.SetUnitBlockEdit(Nothing)
            LoadGridFind()


        Catch ex As Exception
            AppState.HandleError(strClassName & ".btnAdd_Click", ex.Message, "")
        End Try

    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click

        Dim intColBuildValue As Integer
        Dim intCurrentRowIndex As Integer

        Try
            ' Column 8 holds the date part of the record key; columns 1 and 2 hold the two integer
            ' parts.
            intColBuildValue = 8

            intCurrentRowIndex = dgList.SelectedRows(0).Index

            My.Forms.GetUnitBlockEdit().SetEditMode(1)

            ' The column 8 text is passed through DateFormatting.FormatDate twice, with different
            ' first flags, before CDate turns it into the key date.
            My.Forms.GetUnitBlockEdit().SetCurrentKey(CDate(DateFormatting.FormatDate(DateFormatting.FormatDate(dgList(intColBuildValue, intCurrentRowIndex).Value.ToString, False, True, True), True, True, True)), CInt(dgList(1, intCurrentRowIndex).Value.ToString), CInt(dgList(2, intCurrentRowIndex).Value.ToString))
            My.Forms.SetUnitBlockEdit(Nothing)
            LoadGridFind()
            ' Reselects by row index, not by key, so after the reload the same grid position is
            ' highlighted.
            SalesHelpers.SelectRowAndCell(dgList, intCurrentRowIndex)


        Catch ex As Exception
            AppState.HandleError(strClassName & ".btnEdit_Click", ex.Message, "")
        End Try

    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click

        Dim strKey(0) As DataColumn
        Dim objNewKey As Object
        Dim intPropertyIdValue As Integer
        Dim intBuildingIdValue As Integer
        Dim dtmFromDateValue As Date
        Dim dtbKeyAllSelected As DataTable
        Dim dtrKeyInsert As DataRow 'ถ้าพบ key ที่ต้องการจะอัพเดตให้ใช้ Find ใน datatable 
        Dim objRoomsBlocksData As CrsRequestService
        Dim intI As Integer

        Try
            ' Nothing is deleted and no confirmation is asked when no row is checked.
            If SalesHelpers.CountCheckedRows(dgList) = 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetTranslation(107, "Please select at least one record."), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            If zaldetiaMsgBox.Show(MessageCatalog.GetTranslation(108, "Do you want to delete the selected records?"), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                Exit Sub
            End If

            ' One row per key returned by QueryNextNumber, holding the earliest and latest start
            ' dates among the deleted records for that key; UnitId is the primary key, so
            ' Rows.Find can locate it.
            dtbKeyAllSelected = New DataTable
            With dtbKeyAllSelected.Columns
                .Add(MemberNames.UnitId)
                .Add(MemberNames.DateFrom)
                .Add(MemberNames.DateTo)
            End With
            strKey(0) = dtbKeyAllSelected.Columns(MemberNames.UnitId)
            dtbKeyAllSelected.PrimaryKey = strKey
            For intI = 0 To dgList.Rows.Count - 1
                ' Column 0 is the checkbox column; only checked rows are deleted.
                If dgList.Item(0, intI).Value = True Then
                    intBuildingIdValue = CInt(dgList.Item(1, intI).Value.ToString)
                    dtmFromDateValue = CDate(dgList.Item(8, intI).Value.ToString)

                    objWKProfile.UnitNumber = CInt(Val(intBuildingIdValue))
                    objWKProfile.StartDate = dtmFromDateValue
                    ' The record is addressed by UnitNumber (column 1), StartDate (column 8) and
                    ' GroupId (column 2).
                    objWKProfile.GroupId = CInt(dgList.Item(2, intI).Value.ToString)

                    objWKProfile.DeleteRecord()
                    ' The key for the span table comes from QueryNextNumber, called after the
                    ' delete for the column 1 value.
                    intPropertyIdValue = objWKProfile.QueryNextNumber(intBuildingIdValue)
                    objNewKey = intPropertyIdValue
                    ' A new key starts a one-day span (DateFrom = DateTo). For a known key the
                    ' span is widened: with rows dated the 5th and then the 10th, the first adds
                    ' 5..5 and the second, being later than DateTo, makes it 5..10.
                    If dtbKeyAllSelected.Rows.Find(objNewKey) Is Nothing Then
                        'Insert new recoord
                        dtrKeyInsert = dtbKeyAllSelected.NewRow
                        dtrKeyInsert(MemberNames.UnitId) = intPropertyIdValue
                        dtrKeyInsert(MemberNames.DateFrom) = dtmFromDateValue
                        dtrKeyInsert(MemberNames.DateTo) = dtmFromDateValue
                        dtbKeyAllSelected.Rows.Add(dtrKeyInsert)
                    Else
                        dtrKeyInsert = dtbKeyAllSelected.Rows.Find(objNewKey)
                        If dtmFromDateValue < CDate(dtrKeyInsert(MemberNames.DateFrom)) Then
                            dtrKeyInsert(MemberNames.DateFrom) = dtmFromDateValue
                        ElseIf dtmFromDateValue > CDate(dtrKeyInsert(MemberNames.DateTo)) Then
                            dtrKeyInsert(MemberNames.DateTo) = dtmFromDateValue
                        End If
                        ' Commits the widened span in the table.
                        dtbKeyAllSelected.AcceptChanges()

                    End If
                End If
            Next

            objRoomsBlocksData = New CrsRequestService

            ' Without the CRS licence the deletes still stand but no inventory request is sent.
            If AppState.IsCrsLicensed Then
                intPropertyIdValue = 0
                For intI = 0 To dtbKeyAllSelected.Rows.Count - 1
                    intPropertyIdValue = CInt(dtbKeyAllSelected.Rows(intI).Item(MemberNames.UnitId))
                    ' One RequestInventory call per distinct key, covering that key's DateFrom to
                    ' DateTo.
                    objRoomsBlocksData.RequestInventory(CDate(dtbKeyAllSelected.Rows(intI).Item(MemberNames.DateFrom)), CDate(dtbKeyAllSelected.Rows(intI).Item(MemberNames.DateTo)), intPropertyIdValue, "")
                Next
            End If

            objRoomsBlocksData = Nothing

            dtbKeyAllSelected = Nothing

            LoadGridFind()
            ' Clears the select-all box after deletion; LoadGridFind has already cleared it once
            ' before reloading.
            chkAll.Checked = False
        Catch ex As Exception
            AppState.HandleError(strClassName & ".btnDelete_Click", ex.Message, "")
        End Try

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        Me.Close()

    End Sub

    Private Sub dgList_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellClick

        Dim intColIndex As Integer

        Try
            ' Ignores clicks during Load and clicks on the header row (RowIndex -1).
            If blnIsFormLoaded = False Or e.RowIndex = -1 Then Exit Sub
            intColIndex = e.ColumnIndex
            If intColIndex = 0 Then
                blnIsDGCheckBoxClick = True
                ' If the cell reads True, the click is handled as an uncheck and the select-all
                ' box is cleared. Otherwise this row is counted as about to be checked (+1): with
                ' 5 rows and 4 checked, clicking the fifth gives 4 + 1 >= 5, so chkAll becomes
                ' checked.
                If dgList(0, e.RowIndex).EditedFormattedValue = True Then
                    chkAll.Checked = False
                Else
                    If SalesHelpers.CountCheckedRows(dgList) + 1 >= dgList.Rows.Count Then
                        chkAll.Checked = True
                    Else
                        chkAll.Checked = False
                    End If
                End If
                blnIsDGCheckBoxClick = False
            End If

        Catch ex As Exception
            AppState.HandleError(strClassName & ".dgList_CellClick", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Bound to the grid's DoubleClick, not CellDoubleClick, so any double-click on the grid opens
    ''' the edit path once it has rows.
    ''' </summary>
    Private Sub dgList_CellDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgList.DoubleClick

        Try
            If dgList.Rows.Count = 0 Then
                Exit Sub
            End If
            btnEdit_Click(sender, e)

        Catch ex As Exception
            AppState.HandleError(strClassName & ".dgList_CellDoubleClick", ex.Message, "")
        End Try

    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged

        Try
            If blnIsDGCheckBoxClick = True Then Exit Sub
            ' The CheckState number (0 unchecked, 1 checked) is applied to grid column 0 of every
            ' row.
            SalesHelpers.SetColumnChecked(dgList, CInt(chkAll.CheckState), 0)
        Catch ex As Exception
            AppState.HandleError(strClassName & ".chkAll_CheckedChanged", ex.Message, "")
        End Try

    End Sub

    Private Sub fyCalLeavePeriodForTPE_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        Try
            ' With an empty list on first display, the add path opens straight away.
            If dgList.Rows.Count = 0 Then
                btnAdd_Click(sender, e)
            End If

        Catch ex As Exception
            AppState.HandleError(strClassName & ".fyCalLeavePeriodForTPE_Shown", ex.Message, "")
        End Try

    End Sub

#Region "gbTop"

    Private Sub gbTopInitialMyControls()

        Try

            '-------------------ComboBox Unit----------------------
            gbTopLoadComboBoxUnitBlock()
            gbTopLoadComboBoxFloorName()
            gbTopLoadComboBoxUnitType()
            gbTopLoadComboBoxUnit()
            ' Reset state: both dates equal AppState.ReferenceDate and the date range filter is
            ' off with its pickers disabled.
            dtpToDate.Value = AppState.ReferenceDate
            dtpFromDate.Value = AppState.ReferenceDate
            chkFromToEnable.Checked = False

            dtpFromDate.Enabled = False
            dtpToDate.Enabled = False

        Catch ex As Exception
            AppState.HandleError(strClassName & ".gbTopInitialMyControls", ex.Message, "")
        End Try

    End Sub

    Private Sub gbTopLoadComboBoxUnitBlock()

        Dim strCommand As String = ""

        Try
            SalesHelpers.ShowReport(cboBuildingName, False, True, False)
            ' Preselects the building held in the tape chart's tsBuilding.Tag.
            cboBuildingName.SelectedValue = My.Forms.TapeChartForm.tsBuilding.Tag

        Catch ex As Exception
            AppState.HandleError(strClassName & ".gbTopLoadComboBoxUnitBlock", ex.Message, "")
        End Try

    End Sub

    Private Sub gbTopLoadComboBoxFloorName()

        Dim strCommand As String = ""

        Try
            ' A negative building value means no usable selection, so the floor list is left
            ' unchanged.
            If cboBuildingName.SelectedValue < 0 Then Exit Sub
            SalesHelpers.ShowFormattedReport(cboFloorName, CInt(cboBuildingName.SelectedValue), False, True, False)
            ' Always selects the first floor entry, which then drives the unit type and unit
            ' lists.
            cboFloorName.SelectedIndex = 0

        Catch ex As Exception
            AppState.HandleError(strClassName & ".gbTopLoadComboBoxFloorName", ex.Message, "")
        End Try

    End Sub

    Private Sub gbTopLoadComboBoxUnitType()

        Dim strCommand As String = ""

        Try
            ' Needs both a building and a floor value of zero or more.
            If cboBuildingName.SelectedValue < 0 Or cboFloorName.SelectedValue < 0 Then Exit Sub
            SalesHelpers.ShowStatusReport(cboUnitType, CInt(cboBuildingName.SelectedValue), CInt(cboFloorName.SelectedValue), False, True)

        Catch ex As Exception
            AppState.HandleError(strClassName & ".gbTopLoadComboBoxUnitType", ex.Message, "")
        End Try

    End Sub

    Private Sub gbTopLoadComboBoxUnit()

        Dim strCommand As String = ""

        Try
            ' Needs building, floor and unit type values of zero or more.
            If cboBuildingName.SelectedValue < 0 Or cboFloorName.SelectedValue < 0 Or cboUnitType.SelectedValue < 0 Then Exit Sub
            SalesHelpers.ShowDetailedReport(cboUnit, CInt(cboBuildingName.SelectedValue), CInt(cboFloorName.SelectedValue), CInt(cboUnitType.SelectedValue), False, True)

        Catch ex As Exception
            AppState.HandleError(strClassName & ".gbTopLoadComboBoxUnit", ex.Message, "")
        End Try

    End Sub

    Private Sub cboBuildingName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBuildingName.SelectedIndexChanged

        Try
            ' Refreshes the dependent floor and unit type lists once the form has loaded.
            If blnIsFormLoaded = False Then Exit Sub
            gbTopLoadComboBoxFloorName()
            gbTopLoadComboBoxUnitType()

        Catch ex As Exception
            AppState.HandleError(strClassName & ".cboBuildingName_SelectedIndexChanged", ex.Message, "")
        End Try

    End Sub

    Private Sub cboFloorName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFloorName.SelectedIndexChanged

        Try
            If blnIsFormLoaded = False Then Exit Sub
            gbTopLoadComboBoxUnitType()
            gbTopLoadComboBoxUnit()
        Catch ex As Exception
            AppState.HandleError(strClassName & ".cboFloorName_SelectedIndexChanged", ex.Message, "")
        End Try

    End Sub

    Private Sub cboUnitType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUnitType.SelectedIndexChanged

        Try
            If blnIsFormLoaded = False Then Exit Sub
            gbTopLoadComboBoxUnit()

        Catch ex As Exception
            AppState.HandleError(strClassName & ".cboUnitType_SelectedIndexChanged", ex.Message, "")
        End Try

    End Sub

    Private Sub LoadMyControls()

        ' Replaces the ([Property]) and ([Unit]) placeholders in the caption and labels with
        ' values from AppState.
        Me.Text = Replace(Me.Text, "([Property])", AppState.ContactState)

        Me.Text = Replace(Me.Text, "([Unit])", AppState.AppName)

        lblUnitType.Text = Replace(lblUnitType.Text, "([Unit])", AppState.AppName)

        lblUnit.Text = Replace(lblUnit.Text, "([Unit])", AppState.AppName)

    End Sub

    Private Sub chkFromToEnable_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFromToEnable.Click

        Try
            ' The date pickers are enabled only while the range filter is checked; LoadGridFind
            ' passes this state to LoadGridData.
            If chkFromToEnable.Checked = True Then
                dtpFromDate.Enabled = True
                dtpToDate.Enabled = True
            Else
                dtpFromDate.Enabled = False
                dtpToDate.Enabled = False
            End If
        Catch ex As Exception
            AppState.HandleError(strClassName & ".chkFromToEnable_Click", ex.Message, "")
        End Try

    End Sub

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click

        Try
            ' The search stops if the dates are out of order.
            If isValidFromToDate() = False Then Exit Sub
            LoadGridFind()
            If dgList.RowCount = 0 Then
                ' The warning is shown only after a search; Load, reset, add, edit and delete
                ' reload silently.
                zaldetiaMsgBox.Show(MessageCatalog.GetTranslation(307, "No data found."), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            AppState.HandleError(strClassName & ".btnFind_Click", ex.Message, "")
        End Try

    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click

        Try
            ' Restores the filter controls to their reset state and reloads the grid with them.
            gbTopInitialMyControls()
            LoadGridFind()

        Catch ex As Exception
            AppState.HandleError(strClassName & ".btnReset_Click", ex.Message, "")
        End Try

    End Sub

    Private Sub dgList_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgList.Sorted

        Try
            ' DataGridView SortOrder values are None 0, Ascending 1 and Descending 2, so
            ' subtracting 1 gives 0 for ascending, 1 for descending and -1 for no order.
            intGridSortType = CType(dgList.SortOrder, Integer) - 1
            intGridSortByColumn = dgList.SortedColumn.Index

        Catch ex As Exception
            AppState.HandleError(strClassName & ".dgList_Sorted", ex.Message, "")
        End Try


    End Sub

    Private Function isValidFromToDate() As Boolean
        Try
            ' Both dates pass through DateFormatting.FormatDate with the same flags before
            ' comparison. If any step throws, False is returned, so the caller does not search.
            If DateFormatting.FormatDate(dtpFromDate.Value, False, True, True) > DateFormatting.FormatDate(dtpToDate.Value, False, True, True) Then
                zaldetiaMsgBox.Show("From date must not be later than To date.", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
            Return True
        Catch ex As Exception
            AppState.HandleError(strClassName & ".isValidFromToDate", ex.Message, "")
            Return False
        End Try
    End Function

    Private Sub LoadGridFind()

        Try
            ' Runs before the reload, while blnIsDGCheckBoxClick is False, so the CheckedChanged
            ' handler pushes the unchecked state onto the grid's column 0.
            chkAll.Checked = False
            ' Every filter value, the range flag with both dates, and the remembered sort column
            ' and order go to LoadGridData, which fills dgList.
            objWKProfile.LoadGridData(dgList, CInt(cboBuildingName.SelectedValue), CInt(cboFloorName.SelectedValue), CInt(cboUnitType.SelectedValue), CInt(cboUnit.SelectedValue), chkFromToEnable.Checked, dtpFromDate.Value, dtpToDate.Value, intGridSortByColumn, intGridSortType, False)
            ' Places chkAll over the checkbox column header, centred vertically: with a 40-pixel
            ' header it sits at grid Y + 20 - 5.
            chkAll.Top = dgList.Location.Y + (dgList.ColumnHeadersHeight / 2) - 5
            chkAll.Left = dgList.Location.X + 3

            gbMain.ValuesSecondary.Heading = (CStr(dgList.RowCount) & " " & MessageCatalog.GetTranslation(1984, "Record(s)"))
            ' Edit and Delete are available only when the grid has rows.
            btnEdit.Enabled = Not (dgList.RowCount = 0)
            btnDelete.Enabled = btnEdit.Enabled

        Catch ex As Exception
            AppState.HandleError(strClassName & ".LoadGridFind", ex.Message, "")
        End Try

    End Sub

#End Region

#End Region

#Region "kcm"

    Private Sub InitialPrintMenu()
        Try
            ' The menu takes toolbar images 0 to 1 for its 2 entries.
            With kcmUnitBlock
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 1
                .LineItems = 2
            End With
            kcmUnitBlockHeading.Text = AppState.ContactState & " - " & AppState.AppName
        Catch ex As Exception
            AppState.HandleError(strClassName & ".InitialPrintMenu", ex.Message, "")
        End Try
    End Sub

    Private Sub kcmUnitBlock_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles kcmUnitBlock.SelectedIndexChanged
        Try
            If kcmUnitBlock.SelectedIndex = 0 Then
                ' Entry 0 exports the grid's DataSet with True and entry 1 with False; the grid
                ' source must be a DataSet for the cast.
                My.Forms.GetViewData().ExportDataView(CType(dgList.DataSource, DataSet), True)
            ElseIf kcmUnitBlock.SelectedIndex = 1 Then
                My.Forms.GetViewData().ExportDataView(CType(dgList.DataSource, DataSet), False)
            End If
            ' Resetting to -1 lets the same entry be chosen again; the SelectedIndexChanged this
            ' raises matches neither branch.
            kcmUnitBlock.SelectedIndex = -1
        Catch ex As Exception
            AppState.HandleError(strClassName & ".kcmUnitBlock_SelectedIndexChanged", ex.Message, "")
        Finally
            ' Clears the My.Forms view-data slot whether or not the export succeeded.
            My.Forms.SetViewData(Nothing)
        End Try
    End Sub

    Private Sub btnPrint_KryptonContextMenuItems_clcCaption_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try

            ' Same export as menu entry 0.
            My.Forms.GetViewData().ExportDataView(CType(dgList.DataSource, DataSet), True)

        Catch ex As Exception
            AppState.HandleError(strClassName & ".btnPrint_KryptonContextMenuItems_clcCaption_Click", ex.Message, "")
        Finally
            My.Forms.SetViewData(Nothing)
        End Try
    End Sub

#End Region

End Class
