''' <summary>
''' Shows mail and package items in a grid, lets the user narrow them by item name, color, location,
''' age, building and floor, and adds, edits, deletes and prints entries. LoadGrid builds its query
''' from shared form state: the view name, the building and floor ids (used only while a Find is
''' running) and msAdditionalCriteria, which it clears after each use. Because of that, each handler
''' that reloads the grid first refills msAdditionalCriteria from msOldSearchCriteria, the last Find
''' result, and appends "Delivered = 0" when the unclaimed box is ticked. The Load handler must run
''' first: it creates the repository and only then sets mbDataBinded, which gates the combo and cell
''' handlers.
''' </summary>
Public Class UnclaimedItemsForm
    ''' <summary>
    ''' Prefix of every error passed to AppState.HandleError, giving for example "mMails:LoadGrid -
    ''' ".
    ''' </summary>
    Private cFormName As String = "mMails"
    ''' <summary>
    ''' Holds "Package" or "DateTime". LoadGrid quotes it into the query and btnPrint_Click uses it
    ''' to choose the table to print.
    ''' </summary>
    Public _currentViewName As String
    ''' <summary>
    ''' Created in the Load handler and dropped on FormClosing; only the delete handler calls into
    ''' it.
    ''' </summary>
    Private mobjMails As ItemRepository
    ''' <summary>
    ''' Filter text from the last Find, without the "Delivered = 0" term, so that term can be added
    ''' or left off later. Reset empties it.
    ''' </summary>
    Private msOldSearchCriteria As String
    Private msSearchCriteria As String
    ''' <summary>
    ''' One-shot filter fragment. LoadGrid appends it to the query and then sets it back to "".
    ''' </summary>
    Private msAdditionalCriteria As String
    Private miControlMail As Integer
    ''' <summary>
    ''' While True, chkAll_CheckedChanged does nothing, so CellClick can set the header box without
    ''' pushing that state onto every row.
    ''' </summary>
    Private mbLoading As Boolean
    ''' <summary>
    ''' Stays False until Load finishes, so combo and cell events raised while the lookups are bound
    ''' are ignored.
    ''' </summary>
    Private mbDataBinded As Boolean
    ''' <summary>
    ''' Follow the building and floor combos; 0 means nothing chosen, and LoadBuildingFloorUnit and
    ''' LoadGrid then skip that filter.
    ''' </summary>
    Private miPreSelBuildingId As Integer
    Private miPreSelFloorId As Integer
    ''' <summary>
    ''' True only during btnFind_Click, so LoadGrid adds the building and floor ids to the query
    ''' only for a search.
    ''' </summary>
    Private mbFindClick As Boolean
    ''' <summary>
    ''' Stored by dgList_Sorted so LoadGrid can reapply the user's sort after rebinding. miSortOrder
    ''' is already shifted to ListSortDirection values.
    ''' </summary>
    Private miSortOrder As Integer
    Private miSortColumn As Integer

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Property CurrentViewName() As String
        Get
            Return _currentViewName
        End Get
        Set(ByVal value As String)
            _currentViewName = value
        End Set
    End Property
    ''' <summary>
    ''' Opens the form modally; the call returns only when the form closes.
    ''' </summary>
    Public Sub ShowAsDialog()
        Me.ShowDialog()
    End Sub
    ''' <summary>
    ''' Fills the unit combo. The first select adds a UnitID 0 row labelled "&lt; Unassigned &gt;".
    ''' A WHERE clause binds to the last SELECT of a UNION, so that row stays whatever the filter.
    ''' Example: building 3 and floor 5 give "... from tblUnit  Where (BuildingID = 3) And FloorID =
    ''' 5". Floor 5 alone gives " Where FloorID = 5".
    ''' </summary>
    Private Sub LoadBuildingFloorUnit(ByVal piBuildingId As Integer, ByVal piFloorId As Integer)
        Try
            Dim sSQL As String = "select 0 as UnitID, '< Unassigned >' as UnitName, 0 as SortOrder union select UnitID, UnitName, SortOrder from tblUnit "
            If piBuildingId > 0 Then
                sSQL = sSQL & " Where (BuildingID = " & piBuildingId & ")"
            End If
            If piFloorId > 0 Then
                ' The connector depends on whether a building clause was already added, so the
                ' query has exactly one Where.
                sSQL = sSQL & If(piBuildingId > 0, " And", " Where") & " FloorID = " & piFloorId & ""
            End If
            DatabaseModule.BindLookupControl(sSQL, cboSearchUnit, False, True)
        Catch ex As Exception
            AppState.HandleError(cFormName & ":LoadBuildingFloorUnit - ", ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' The order matters: the floor list is keyed on cboBuilding.SelectedValue, so buildings must
    ''' be bound first. On first load both preselected ids are 0, so units are unfiltered.
    ''' </summary>
    Private Sub LoadBuildingAndFloor()
        SalesHelpers.ShowReport(cboBuilding, False, True, False)
        SalesHelpers.ShowFormattedReport(cboFloor, CInt(cboBuilding.SelectedValue), False, True, False)
        LoadBuildingFloorUnit(miPreSelBuildingId, miPreSelFloorId)
    End Sub
    ''' <summary>
    ''' Edit and delete work on grid rows, so they are enabled only when at least one row exists.
    ''' </summary>
    Private Sub ButtonVisible()
        If dgList.RowCount < 1 Then
            btnEdit.Enabled = False
            btnDelete.Enabled = False
        Else
            btnEdit.Enabled = True
            btnDelete.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Builds the query text and rebinds the grid. Example: during a Find with building 2, floor 4,
    ''' view "Package" and criteria "Delivered = 0", the text becomes "exec  2, 4, 'Package',
    ''' Delivered = 0". Outside a Find the ids are left out. Columns are then laid out by position.
    ''' </summary>
    Private Sub LoadGrid()
        Try
            Dim sSQL As String
            sSQL = "exec "
            If mbFindClick Then
                If miPreSelBuildingId > 0 Then
                    sSQL = sSQL & " " & miPreSelBuildingId
                End If
                If miPreSelFloorId > 0 Then
                    sSQL = sSQL & ", " & miPreSelFloorId
                End If
            End If
            sSQL = sSQL & ", '" & _currentViewName & "', " & msAdditionalCriteria
            DatabaseModule.BindGridFromQuery(sSQL, dgList, True)
            ' Column indexes 0 and 1 are never restored. The stored order is passed as a
            ' ListSortDirection, so 0 means ascending and 1 means descending.
            If miSortColumn > 1 Then
                dgList.Sort(dgList.Columns.Item(miSortColumn), miSortOrder)
            End If
            ' Cleared so a later reload uses no stale filter. Callers that want the last search
            ' must refill it from msOldSearchCriteria first.
            msAdditionalCriteria = ""
            ' Other code depends on these positions: column 0 is the checkbox read by delete and
            ' chkAll, column 1 is the control id read by edit, and column 8 is the date passed to
            ' the entry form as dtCriteria.
            With dgList
                .Columns(8).Visible = False
                .Columns(9).Visible = False
                .Columns(1).Visible = False
                .Columns(0).Width = 20
                .Columns(2).Width = 110
                .Columns(6).Width = 90
                .Columns(4).Width = 110
                .Columns(3).Width = 70
                .Columns(7).Width = 110
                .Columns(5).Width = SalesHelpers.CalculateGridRemainingWidth(dgList, 5, 9)

                .Columns(2).HeaderText = MessageCatalog.LookupString(685, "Item Name")
                .Columns(3).HeaderText = MessageCatalog.LookupString(686, "Color")
                .Columns(4).HeaderText = MessageCatalog.LookupString(687, "Entry Date")
                .Columns(6).HeaderText = MessageCatalog.LookupString(688, "Where")
                .Columns(5).HeaderText = MessageCatalog.LookupString(689, "Description")
                .Columns(7).HeaderText = MessageCatalog.LookupString(690, "Action Taken")
            End With
            ' Puts chkAll over the header of the checkbox column, about halfway down the header
            ' row.
            chkAll.Top = dgList.Location.Y + (dgList.ColumnHeadersHeight / 2) - 5
            chkAll.Left = dgList.Location.X + 3
            ' The row count is joined directly to the catalog text, with no separator added.
            hgMain.ValuesSecondary.Heading = dgList.RowCount & MessageCatalog.LookupString(2282, "Item(s)")
            ' Clears the header box after each rebind so it does not claim every new row is
            ' checked.
            chkAll.Checked = False
        Catch ex As Exception
            AppState.HandleError(cFormName & ":LoadGrid - ", ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Must run before LoadGrid, since it sets the view name the query uses. Tab index 1 picks
    ''' "DateTime"; any other tab picks "Package" and relabels column 5 and the search labels.
    ''' </summary>
    Private Sub LoadCriteria()
        If ZaldetiaTabControl1.SelectedIndex = 1 Then
            CurrentViewName = "DateTime"
            dgList.Columns(5).HeaderText = MessageCatalog.LookupString(689, "Description")
            lblLastDays.Text = MessageCatalog.LookupString(691, "Where")
            lblWhere.Text = MessageCatalog.LookupString(689, "Description")
        Else
            CurrentViewName = "Package"
            dgList.Columns(5).HeaderText = MessageCatalog.LookupString(692, "Mail From")
            lblLastDays.Text = MessageCatalog.LookupString(693, "Mail From")
            lblWhere.Text = MessageCatalog.LookupString(692, "Mail From")
        End If
    End Sub
    ''' <summary>
    ''' Joins one clause per non-empty entry with " And ". Text values have single quotes replaced
    ''' by spaces on both sides before the LIKE, so "O'Brien" is matched as '%O Brien%'. Collection
    ''' keys ignore case, so "color" finds the "Color" entry Find adds. "Description" is read only
    ''' if present, because Find does not add it.
    ''' </summary>
    Public Function BuildFilterClause(ByVal pColSearchContent As Collection) As String
        Try
            If pColSearchContent("ItemName") <> "" Then
                msAdditionalCriteria = " (Replace(isnull(tblMail.PackageName,''), '''', ' ') like '%" & Replace(pColSearchContent.Item("ItemName"), "'", " ") & "%')"
            End If
            If pColSearchContent("color") <> "" Then
                If msAdditionalCriteria <> "" Then
                    msAdditionalCriteria = msAdditionalCriteria & " And (Replace(isnull(tblMail.Color,''), '''', ' ') like '%" & Replace(pColSearchContent.Item("color"), "'", " ") & "%')"
                Else
                    msAdditionalCriteria = " (Replace(isnull(tblMail.Color,''), '''', ' ') like '%" & Replace(pColSearchContent.Item("color"), "'", " ") & "%')"
                End If
            End If
            If pColSearchContent("Where") <> "" Then
                If msAdditionalCriteria <> "" Then
                    msAdditionalCriteria = msAdditionalCriteria & " And (Replace(isnull(tblMail.Location,''), '''', ' ') like '%" & Replace(pColSearchContent.Item("Where"), "'", " ") & "%')"
                Else
                    msAdditionalCriteria = " (Replace(isnull(tblMail.Location,''), '''', ' ') like '%" & Replace(pColSearchContent.Item("Where"), "'", " ") & "%')"
                End If
            End If
            ' N days sets a cutoff of N days before AppState.ReferenceDate, formatted as yyyyMMdd.
            ' Only rows received strictly before it are kept; for N = 7, rows from the last seven
            ' days are left out. A non-numeric value makes CInt throw, and the handler then
            ' returns "".
            If pColSearchContent("LastDayInOffice") <> "" Then
                Dim dtDate As Date
                dtDate = DateAdd("d", -CInt(pColSearchContent.Item("LastDayInOffice")), AppState.ReferenceDate)
                If msAdditionalCriteria <> "" Then
                    msAdditionalCriteria = msAdditionalCriteria & " And ((tblMail.datReceived) < '" & Format(dtDate, "yyyyMMdd") & "')"
                Else
                    msAdditionalCriteria = " ((tblMail.datReceived) < '" & Format(dtDate, "yyyyMMdd") & "')"
                End If
            End If
            If pColSearchContent.Contains("Description") AndAlso pColSearchContent("Description") <> "" Then
                If msAdditionalCriteria <> "" Then
                    msAdditionalCriteria = msAdditionalCriteria & " And (Replace(isnull(tblMail.Description,''), '''', ' ') like '%" & Replace(pColSearchContent.Item("Description"), "'", " ") & "%')"
                Else
                    msAdditionalCriteria = " (Replace(isnull(tblMail.Description,''), '''', ' ') like '%" & Replace(pColSearchContent.Item("Description"), "'", " ") & "%')"
                End If
            End If
            ' Find stores 0 for a blank building or floor combo, so 0 skips the filter. The clause
            ' is wrapped in parentheses only when it comes first.
            If pColSearchContent("Floor") <> 0 Then
                If msAdditionalCriteria <> "" Then
                    msAdditionalCriteria = msAdditionalCriteria & " And tblMail.FloorID = " & pColSearchContent.Item("Floor") & ""
                Else
                    msAdditionalCriteria = " (tblMail.FloorID = " & pColSearchContent.Item("Floor") & ")"
                End If
            End If
            If pColSearchContent("Building") <> 0 Then
                If msAdditionalCriteria <> "" Then
                    msAdditionalCriteria = msAdditionalCriteria & " And tblMail.BuildingID = " & pColSearchContent.Item("Building") & ""
                Else
                    msAdditionalCriteria = " (tblMail.BuildingID = " & pColSearchContent.Item("Building") & ")"
                End If
            End If

            ' The return value is taken before "Delivered = 0" is appended, so msOldSearchCriteria
            ' never holds that term and other handlers can add it again or leave it off.
            BuildFilterClause = msAdditionalCriteria
            If chkUnClaimed.Checked Then
                msAdditionalCriteria = If(msAdditionalCriteria <> "", msAdditionalCriteria & " AND ", "") & "Delivered = 0"
            End If
            ' The grid is reloaded here, not by the caller, and the user is warned when nothing
            ' matches.
            LoadGrid()
            If dgList.RowCount = 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.LookupString(694, "No Package defined."), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            ' On any error the caller gets "", which Find then stores as the last search.
            AppState.HandleError(cFormName & ":GetSearchCriteria - ", ex.Message, "")
            BuildFilterClause = ""
        End Try
    End Function
    ''' <summary>
    ''' Checked already holds the new state when Click fires. Ticking the box adds "Delivered = 0"
    ''' to the last search. Unticking it restores the last search. With no last search,
    ''' msAdditionalCriteria is left as LoadGrid last set it, normally "", so the list reloads
    ''' unfiltered.
    ''' </summary>
    Private Sub chkUnClaimed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUnClaimed.Click
        Try
            If chkUnClaimed.Checked Then
                If msOldSearchCriteria = "" Then
                    msAdditionalCriteria = "Delivered = 0"
                Else
                    msAdditionalCriteria = msOldSearchCriteria & " AND Delivered = 0"
                End If
            ElseIf msOldSearchCriteria <> "" Then
                msAdditionalCriteria = msOldSearchCriteria
            End If
            LoadGrid()
            ButtonVisible()
        Catch ex As Exception
            AppState.HandleError(cFormName & ":chkUnClaimed_Click - ", ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Switching tabs clears the unclaimed box and changes the view. btnReset_Click then empties
    ''' the fields, clears the criteria and reloads the grid for the new view.
    ''' </summary>
    Private Sub ZaldetiaTabControl1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZaldetiaTabControl1.Click
        Try
            chkUnClaimed.Checked = False
            LoadCriteria()
            If msOldSearchCriteria <> "" Then
                msAdditionalCriteria = msOldSearchCriteria
            End If
            ButtonVisible()
            btnReset_Click(sender, e)
        Catch ex As Exception
            AppState.HandleError(cFormName & ":ZaldetiaTabControl1_Click - ", ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Returns the form to an unfiltered list: search boxes cleared, first building selected, floor
    ''' and unit set to value 0, and the last search forgotten. Setting the building index raises
    ''' cboBuilding_SelectedIndexChanged, which reloads floors once Load has finished.
    ''' </summary>
    Private Sub btnReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReset.Click
        Try
            txtSearchItemName.Text = ""
            txtSearchColor.Text = ""
            txtSearchWhere.Text = ""
            txtSearchLastDays.Text = ""

            If cboBuilding.Items.Count > 0 Then
                cboBuilding.SelectedIndex = 0
            End If
            cboFloor.SelectedValue = 0
            cboSearchUnit.SelectedValue = 0
            msAdditionalCriteria = ""
            chkUnClaimed.Checked = False
            If chkUnClaimed.Checked Then
                msAdditionalCriteria = "Delivered = 0"
            End If
            LoadGrid()
            msOldSearchCriteria = ""
            ButtonVisible()
        Catch ex As Exception
            AppState.HandleError(cFormName & ":btnReset_Click - ", ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Opens the entry form with control id 0. Setting the My.Forms instance to Nothing disposes
    ''' it, so the next use builds a fresh form. The grid then reloads with the last search in the
    ''' current view.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            miControlMail = 0
            My.Forms.MailEntryForm.ShowEntry(miControlMail)
            My.Forms.MailEntryForm = Nothing
            chkUnClaimed.Checked = False
            LoadCriteria()
            If msOldSearchCriteria <> "" Then
                msAdditionalCriteria = msOldSearchCriteria
            End If
            LoadGrid()
            ButtonVisible()
        Catch ex As Exception
            AppState.HandleError(cFormName & ":btnAdd_Click - ", ex.Message, "")
        End Try
    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Needs at least one checked row in column 0 and a Yes answer. The repository gets the grid
    ''' and the unclaimed flag. Afterwards the criteria are rebuilt as in chkUnClaimed_Click, so the
    ''' reload keeps the current filter.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim bData As Boolean
        Dim iCtr As Integer
        Try
            bData = False
            For iCtr = 0 To dgList.RowCount - 1
                If dgList.Item(0, iCtr).Value = True Then
                    bData = True
                    Exit For
                End If
            Next
            If bData Then
                If zaldetiaMsgBox.Show("Do you want to delete this package?", AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Yes Then
                    mobjMails.LogCheckedRows(dgList, chkUnClaimed.Checked)
                    If chkUnClaimed.Checked Then
                        If msOldSearchCriteria = "" Then
                            msAdditionalCriteria = "Delivered = 0"
                        Else
                            msAdditionalCriteria = msOldSearchCriteria & " AND Delivered = 0"
                        End If
                    ElseIf msOldSearchCriteria <> "" Then
                        msAdditionalCriteria = msOldSearchCriteria
                    End If
                    LoadGrid()
                    ButtonVisible()
                End If
            Else
                zaldetiaMsgBox.Show(MessageCatalog.LookupString(501, "No Data Selected"), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            AppState.HandleError(cFormName & ":btnDelete_Click - ", ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Collects trimmed field values into a Collection keyed by name for BuildFilterClause. The
    ''' "&lt; Unassigned &gt;" unit is sent as "", and blank building or floor combos are sent as 0.
    ''' </summary>
    Private Sub btnFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFind.Click
        Try
            mbFindClick = True
            ' With every field empty there is nothing to search for
            If Trim(txtSearchItemName.Text) = "" And Trim(txtSearchColor.Text) = "" And Trim(txtSearchWhere.Text) = "" And Trim(txtSearchLastDays.Text) = "" And Trim(cboSearchUnit.Text) = "" And Trim(cboBuilding.Text) = "" And Trim(cboFloor.Text) = "" Then
                Exit Sub
            End If
            Dim objSearchCriteria As New Collection
            objSearchCriteria.Add(Trim(txtSearchItemName.Text), "ItemName")
            objSearchCriteria.Add(Trim(txtSearchColor.Text), "Color")
            objSearchCriteria.Add(Trim(txtSearchWhere.Text), "Where")
            objSearchCriteria.Add(Trim(txtSearchLastDays.Text), "LastDayInOffice")

            If cboSearchUnit.Text = "< Unassigned >" Then
                objSearchCriteria.Add("", "Unit")
            Else
                objSearchCriteria.Add(Trim(cboSearchUnit.Text), "Unit")
            End If
            If (Trim(cboBuilding.Text) = "") Then
                objSearchCriteria.Add(0, "Building")
            Else
                objSearchCriteria.Add(cboBuilding.SelectedValue, "Building")
            End If
            If (Trim(cboFloor.Text) = "") Then
                objSearchCriteria.Add(0, "Floor")
            Else
                objSearchCriteria.Add(cboFloor.SelectedValue, "Floor")
            End If

            ' BuildFilterClause also reloads the grid; its result becomes the base filter for
            ' later reloads.
            msOldSearchCriteria = BuildFilterClause(objSearchCriteria)
            ButtonVisible()
            objSearchCriteria = Nothing
            ' Turned off after the search so later reloads leave the building and floor ids out of
            ' the query.
            mbFindClick = False
        Catch ex As Exception
            AppState.HandleError(cFormName & ":btnFind_Click - ", ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Uses the first selected row: column 1 gives the control id and column 8 the date for the
    ''' entry form. If no tblMail row has that id, a warning is shown and nothing opens. After
    ''' editing, the grid reloads with the last search and the same row index is selected again.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Try
            Dim iRow As Integer
            iRow = dgList.SelectedRows(0).Index
            miControlMail = CInt(dgList.Item(1, dgList.SelectedRows(0).Index).Value)
            If Not DatabaseModule.QueryHasRows("select 1 from tblMail where ControlMail = " & miControlMail) Then
                zaldetiaMsgBox.Show(MessageCatalog.LookupString(695, "This package record is used by another user!"), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            My.Forms.MailEntryForm.dtCriteria = CDate(dgList.Item(8, dgList.SelectedRows(0).Index).Value)
            My.Forms.MailEntryForm.ShowEntry(miControlMail)
            My.Forms.MailEntryForm = Nothing
            chkUnClaimed.Checked = False
            LoadCriteria()
            If msOldSearchCriteria <> "" Then
                msAdditionalCriteria = msOldSearchCriteria
            End If
            LoadGrid()
            ButtonVisible()
            SalesHelpers.SelectRowAndCell(dgList, iRow)
        Catch ex As Exception
            AppState.HandleError(cFormName & ":btnEdit_Click - ", ex.Message, "")
        End Try
    End Sub
    Private Sub mMails_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub
    Private Sub mMails_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        mobjMails = Nothing
    End Sub
    ''' <summary>
    ''' mbDataBinded is set last, so combo events raised by LoadBuildingAndFloor are ignored. The
    ''' view starts as "Package" before the first LoadGrid.
    ''' </summary>
    Private Sub mMails_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            mbDataBinded = False
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            mobjMails = New ItemRepository()
            UnitNameChange()
            CurrentViewName = "Package"
            LoadBuildingAndFloor()
            LoadGrid()
            ButtonVisible()
            mbLoading = False
            mbDataBinded = True
        Catch ex As Exception
            AppState.HandleError(cFormName & ":mMails_Load - ", ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Applies the header box state to column 0 of every row, except while CellClick is setting the
    ''' box itself.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Try
            If mbLoading Then Exit Sub
            SalesHelpers.SetColumnChecked(dgList, chkAll.CheckState, 0)
        Catch ex As Exception
            AppState.HandleError(cFormName & ":chkAll_CheckedChanged - ", ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Keeps the header box in step with the checkbox column. Header clicks (row -1) are skipped.
    ''' If the clicked cell reads True, the header box is cleared. Otherwise the box is ticked when
    ''' the checked count plus one reaches the row count: with 5 rows and 4 checked, 4 + 1 &gt;= 5
    ''' ticks it.
    ''' </summary>
    Private Sub dgList_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellClick
        Try
            If Not mbDataBinded Or e.RowIndex = -1 Then
                Exit Sub
            End If
            Select Case e.ColumnIndex
                Case 0
                    mbLoading = True
                    If dgList.Item(0, e.RowIndex).EditedFormattedValue = True Then
                        chkAll.Checked = False
                    ElseIf SalesHelpers.CountCheckedRows(dgList) + 1 >= dgList.Rows.Count Then
                        chkAll.Checked = True
                    Else
                        chkAll.Checked = False
                    End If
                    mbLoading = False
            End Select
        Catch ex As Exception
            AppState.HandleError(cFormName & ":Detail_CellClick - ", ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' A key is handled (dropped) when the helper rejects it, limiting the days box to numeric
    ''' input.
    ''' </summary>
    Private Sub txtLastDays_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSearchLastDays.KeyPress
        e.Handled = SalesHelpers.IsNumericKeyAllowed(e.KeyChar, txtSearchLastDays, False, False)
    End Sub
    ''' <summary>
    ''' A double-click on a data row opens it for editing, like the Edit button; header clicks are
    ''' ignored.
    ''' </summary>
    Private Sub dgList_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellDoubleClick
        If e.RowIndex < 0 Then
            Exit Sub
        End If
        btnEdit_Click(sender, e)
    End Sub
    ''' <summary>
    ''' Stores the building id, reloads floors for it and takes the floor now selected, so later
    ''' unit and grid queries use the matching pair.
    ''' </summary>
    Private Sub cboBuilding_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBuilding.SelectedIndexChanged
        Try
            If Not mbDataBinded Then
                Exit Sub
            End If
            miPreSelBuildingId = cboBuilding.SelectedValue
            SalesHelpers.ShowFormattedReport(cboFloor, miPreSelBuildingId, False, True, False)
            miPreSelFloorId = cboFloor.SelectedValue
        Catch ex As Exception
            AppState.HandleError(cFormName & ":cboBuilding_SelectedIndexChanged - ", ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Reloads the unit list narrowed to the chosen building and floor.
    ''' </summary>
    Private Sub cboFloor_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFloor.SelectedIndexChanged
        Try
            If Not mbDataBinded Then
                Exit Sub
            End If
            miPreSelFloorId = cboFloor.SelectedValue
            LoadBuildingFloorUnit(miPreSelBuildingId, miPreSelFloorId)
        Catch ex As Exception
            AppState.HandleError(cFormName & ":cboFloor_SelectedIndexChanged - ", ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Puts AppState.AppName in place of the word "Unit" in the label.
    ''' </summary>
    Private Sub UnitNameChange()
        lblUnit.Text = Replace(lblUnit.Text, "Unit", AppState.AppName)
    End Sub
    ''' <summary>
    ''' Records the sort for LoadGrid. SortOrder Ascending (1) becomes 0 and Descending (2) becomes
    ''' 1, matching ListSortDirection.
    ''' </summary>
    Private Sub dgList_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgList.Sorted
        Try
            miSortOrder = dgList.SortOrder - 1
            miSortColumn = dgList.SortedColumn.Index
        Catch ex As Exception
            AppState.HandleError(cFormName & ":dgList_Sorted - ", ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' The grid's DataSource is used as a DataSet. The "Package" view prints its "Mail" table with
    ''' True; the other view prints "Event" with False. Finally disposes the viewer instance whether
    ''' or not printing worked.
    ''' </summary>
    Private Sub btnPrint_Click(sender As System.Object, e As System.EventArgs) Handles btnPrint.Click
        Try
            Dim ds As DataSet = dgList.DataSource
            If CurrentViewName = "Package" Then
                My.Forms.ReportViewerForm.ViewReport(ds.Tables("Mail"), True)
            Else
                My.Forms.ReportViewerForm.ViewReport(ds.Tables("Event"), False)
            End If
        Catch ex As Exception
            AppState.HandleError(cFormName & ":btnPrintClick - ", ex.Message, "")
        Finally
            My.Forms.ReportViewerForm = Nothing
        End Try
    End Sub
End Class
