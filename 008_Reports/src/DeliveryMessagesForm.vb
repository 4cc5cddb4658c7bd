' Lists messages in a grid, filtered by a building, floor, unit type and unit cascade of combos,
' name and date fields and two toggle buttons, and lets the user add, edit, report on, mark as
' delivered or delete them. Load fills the combos through ddUiCleanForm and then binds the grid
' through RefreshMessages, with lFlagCbosReadyToUse held False so the combo and grid handlers
' ignore the programmatic changes made during setup. Every action that changes data ends by
' calling RefreshMessages again. The grid code relies on fixed column positions: 0 is the check
' box, 1 the message id, 14 the delivered flag and 15 the flag passed to the edit dialog. The sort
' picked by the user is saved in dgMsg_Sorted and reapplied after each rebind.
Imports ZALDETIA.Libraries
Imports torvoRio
Imports ELTETIX.Libraries
Imports ComponentFactory.Krypton.Toolkit

Public Class DeliveryMessagesForm

#Region "Declarations"

    ''' <summary>
    ''' Prefix put in front of every error text this form passes to AppState.HandleError.
    ''' </summary>
    Private lStrMod As String = "DeliveryMessagesForm: "
    Private lCls As RecordEntity
    ''' <summary>
    ''' Set True while dgMsg_CellContentClick updates chkAll, so chkAll_CheckedChanged does not push
    ''' that change back onto every row.
    ''' </summary>
    Private lFlagRePopSelectedIndex As Boolean
    ''' <summary>
    ''' False until Load finishes. The combo, grid-click and selection handlers exit early while it
    ''' is False, so the selection changes made by ddUiCleanForm during Load do not start cascaded
    ''' queries.
    ''' </summary>
    Private lFlagCbosReadyToUse As Boolean
    ''' <summary>
    ''' Holds the column 1 value of the selected row for the report dialog; only btnReport_Click
    ''' uses it.
    ''' </summary>
    Private lIntAddType As Integer
    ''' <summary>
    ''' Set by ShowForContext for the lifetime of the modal dialog. A value above 0 adds a kiosk
    ''' unit parameter to the grid query and disables Add.
    ''' </summary>
    Private lIntKioskUnitId As Integer
    ''' <summary>
    ''' Holds dgMsg.SortOrder minus 1, which turns SortOrder (Ascending 1, Descending 2) into
    ''' ListSortDirection (Ascending 0, Descending 1). Descending gives 2 - 1 = 1, which is
    ''' ListSortDirection.Descending.
    ''' </summary>
    Private lIntSortOrder As Integer
    ''' <summary>
    ''' Starts at 0, which RefreshMessages treats as no saved sort, because only columns above 1 are
    ''' re-sorted.
    ''' </summary>
    Private lIntSortColumn As Integer

#End Region

#Region "UI Subroutines"

    ''' <summary>
    ''' Fills cboUnitType from a CTE that stacks tblUnits rows and tblRFMicrounits rows under the
    ''' tblUnits column names. Rows are then narrowed by the chosen building and floor. It reads
    ''' cboBuilding and cboFloor, so those must be filled first.
    ''' </summary>
    Private Sub ddUiSetCboUnit()
        Dim lStrSqlCmd As String = ""

        Try
            lStrSqlCmd = "WITH MicroUnitsAndUnitsInDorm AS ( " & _
                        "SELECT tblUnits.iCDUnitsId, tblUnits.iFldRtdbd, " & _
                        "tblUnits.vFldRtdbdNum, tblUnits.iFldRteid, tblUnits.dFldRtced, tblUnits.vFldRtd FROM tblUnits " & _
                        "WHERE tblUnits.iCDUnitsId=tblUnits.iCDUnitsId " & _
                        "UNION ALL " & _
                         "SELECT tblRFMicrounits.iCDMicrounitsId, tblRFMicrounits.iRFBuildingId, tblRFMicrounits.iRFFloorsId, " & _
                        "tblRFMicrounits.iRFUnitsId, tblRFMicrounits.dMemberDateIn, tblRFMicrounits.vMemberNum FROM tblRFMicrounits) "
            ' Nothing compares as 0 here, so an empty building combo selects all buildings. The
            ' floor clause below starts with AND and relies on this WHERE being present.
            If cboBuilding.SelectedValue > 0 Then
                lStrSqlCmd = lStrSqlCmd & "SELECT * FROM MicroUnitsAndUnitsInDorm WHERE iFldRtdbd= " & cboBuilding.SelectedValue & " "
            Else
                lStrSqlCmd = lStrSqlCmd & "SELECT * FROM MicroUnitsAndUnitsInDorm WHERE iFldRtdbd=iFldRtdbd "
            End If
            ' Only this branch adds the ORDER BY and binds the query as built. Without a floor,
            ' the query gets the "-1 ; " prefix and no ordering before it goes to
            ' BindLookupControl.
            If cboFloor.SelectedValue > 0 Then
                lStrSqlCmd = lStrSqlCmd & "AND iFldRteid= " & cboFloor.SelectedValue
                lStrSqlCmd += " ORDER BY vFldRtdbdNum"
                DatabaseModule.BindLookupControl(lStrSqlCmd, cboUnitType, False, False)
            Else
                lStrSqlCmd = "-1 ; " & lStrSqlCmd
                DatabaseModule.BindLookupControl(lStrSqlCmd, cboUnitType, False, False)
            End If
        Catch ex As Exception
            AppState.HandleError(lStrMod + "Error Populating Unit Combo Box ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills cboUnit from the same kind of CTE, with one more column (the unit type column). Rows
    ''' are narrowed by building, floor and the id chosen in cboUnitType. Each floor clause ends in
    ''' a space so that the next AND clause can follow it.
    ''' </summary>
    Private Sub ddUiSetCboMicroUnit()
        Dim lStrSqlCmd As String = ""

        Try
            lStrSqlCmd = "WITH MicroUnitsAndUnitsInDorm AS ( " & _
                "SELECT tblUnits.iCDUnitsId, tblUnits.iFldRtdbd, " & _
                "tblUnits.vFldRtdbdNum, tblUnits.iFldRteid, tblUnits.iFldRtdbi, tblUnits.dFldRtced, tblUnits.vFldRtd FROM tblUnits " & _
                "WHERE tblUnits.iCDUnitsId=tblUnits.iCDUnitsId " & _
                "UNION ALL " & _
                 "SELECT tblRFMicrounits.iCDMicrounitsId, tblRFMicrounits.iRFBuildingId, tblRFMicrounits.iRFFloorsId, " & _
                "tblRFMicrounits.iRFUnitsId, tblRFMicrounits.iRFUnitTypeId, tblRFMicrounits.dMemberDateIn, tblRFMicrounits.vMemberNum FROM tblRFMicrounits) "

            If cboBuilding.SelectedValue > 0 Then
                lStrSqlCmd = lStrSqlCmd & "SELECT * FROM MicroUnitsAndUnitsInDorm WHERE iFldRtdbd= " & cboBuilding.SelectedValue & " "
            Else
                lStrSqlCmd = lStrSqlCmd & "SELECT * FROM MicroUnitsAndUnitsInDorm WHERE iFldRtdbd=iFldRtdbd "
            End If
            If cboFloor.SelectedValue > 0 Then
                lStrSqlCmd = lStrSqlCmd & "AND iFldRteid= " & cboFloor.SelectedValue & " "
            End If
            ' Which branch runs decides the last argument given to BindLookupControl: False when a
            ' unit type is chosen, True when it is not.
            If cboUnitType.SelectedValue > 0 Then
                lStrSqlCmd = lStrSqlCmd & "AND iCDUnitsId= " & cboUnitType.SelectedValue
                DatabaseModule.BindLookupControl(lStrSqlCmd, cboUnit, False, False)
            Else
                DatabaseModule.BindLookupControl(lStrSqlCmd, cboUnit, False, True)
            End If
        Catch ex As Exception
            AppState.HandleError(lStrMod + "Error Populating Micro Unit Combo Box ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Called once from Load. A second call would attach SelectAllText to each GotFocus event
    ''' again, and it would then run twice.
    ''' </summary>
    Private Sub ddUiPopTxtBoxes()
        Try
            'Edit Krypton CMB's
            AddHandler txtFirstName.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtLastName.GotFocus, AddressOf SalesHelpers.SelectAllText
        Catch ex As Exception
            AppState.HandleError(lStrMod + "Error Populating Fields: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Resets all filters in dependency order: building, then floors for that building, then units
    ''' (which reads building and floor), then the unit list (which reads the unit type). Setting
    ''' SelectedIndex to 0 assumes each combo got at least one item. After Load these assignments
    ''' raise the SelectedIndexChanged handlers, which query again.
    ''' </summary>
    Private Sub ddUiCleanForm()
        Try
            'Reset Combos
            SalesHelpers.ShowReport(cboBuilding, False, False, True)
            If cboBuilding.SelectedValue Is Nothing AndAlso cboBuilding.Items.Count > 0 Then
                cboBuilding.SelectedIndex = 0
            End If
            ' CInt(Val(...)) turns a Nothing or non-numeric building value into 0 before the floor
            ' list is built.
            SalesHelpers.ShowFormattedReport(cboFloor, CInt(Val(cboBuilding.SelectedValue)), False, False, False)
            If cboFloor.SelectedValue Is Nothing AndAlso cboFloor.Items.Count > 0 Then
                cboFloor.SelectedIndex = 0
            End If
            ddUiSetCboUnit()
            cboUnitType.SelectedIndex = 0
            ddUiSetCboMicroUnit()
            cboUnit.SelectedIndex = 0
            'Reset DateTimePickers
            With Me.dtpMsgDate
                ' The picker is left unchecked, so RefreshMessages adds no date parameter until
                ' the user ticks it.
                .Value = AppState.ReferenceDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .Checked = False
            End With

            'Reset radio Para
            btnCheckInGuests.Checked = ButtonCheckState.Unchecked
            ' In RefreshMessages these two toggles only change the header text. Neither one adds
            ' an entry to the parameter dictionary.
            btnUndeliveredMsg.Checked = ButtonCheckState.Unchecked

            'Reset Text boxes
            txtFirstName.Text = ""
            txtLastName.Text = ""

            'some SC Specific code
            If AppState.IsPrinterReady = False Then
                ' RefreshMessages reads cboMicroUnit only when IsPrinterReady is True, so hiding
                ' it here matches the query side.
                cboMicroUnit.Visible = False
                lblMicroUnit.Visible = False
            End If
            ' A form opened through ShowForContext with a kiosk unit id cannot add messages. This
            ' state is checked again on every reset.
            If lIntKioskUnitId > 0 Then
                btnAdd.Enabled = False
            Else
                btnAdd.Enabled = True
            End If
            cboBuilding.Focus()
        Catch ex As Exception
            AppState.HandleError(lStrMod + "Error Setting up Initial Values: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Selects the first row and colours delivered rows (column 14 = 1) brown. It then sets the
    ''' selected-cell text colour from the selected row's flag: 0 gives black, 1 gives brown, and
    ''' any other value leaves the colour as it was. dgMsg_SelectionChanged uses the same mapping.
    ''' </summary>
    Private Sub ddUiSelItem()
        Dim RowCount As Integer
        Try
            If dgMsg.Rows.Count = 0 Then
                Exit Sub
            End If
            dgMsg.Rows(0).Selected = True
            With dgMsg
                For RowCount = 0 To .RowCount - 1
                    If .Rows(RowCount).Cells(14).Value = 1 Then
                        .Rows(RowCount).DefaultCellStyle.ForeColor = Color.Brown
                    End If
                    Select Case .Item(14, .SelectedRows(0).Index).Value
                        Case 0
                            .StateSelected.DataCell.Content.Color1 = Color.Black
                        Case 1
                            .StateSelected.DataCell.Content.Color1 = Color.Brown
                    End Select
                Next
            End With

        Catch ex As Exception
            AppState.HandleError(lStrMod + "Error populating Items from List: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds a header string and a parameter dictionary from the filters and passes both to
    ''' BindGridWithParameters. Example: no kiosk id, both toggles unchecked, unit "Select All",
    ''' first name "Ann", no date, printer not ready. The header becomes "Search Result List,
    ''' Checked-in , Undelivered, First Name." and the only parameter is lStrResidentFirstNameLike =
    ''' "Ann%".
    ''' </summary>
    Public Sub RefreshMessages(ByVal lDgCurr As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, Optional ByVal lBlnClicked As Boolean = False)
        Dim lStrHeader As String = ""
        Dim lDictOfParas As Dictionary(Of String, String)
        Try
            lDictOfParas = New Dictionary(Of String, String)
            ' If chkAll was checked, clearing it raises chkAll_CheckedChanged, which unchecks
            ' column 0 before the grid is rebound.
            chkAll.Checked = False
            lStrHeader = "Search Result List"

            If lIntKioskUnitId > 0 Then
                lStrHeader = lStrHeader + ", Kiosk Unit"
                lDictOfParas.Add("lIntKioskUnitId", CStr(lIntKioskUnitId))
            End If
            If btnCheckInGuests.Checked = ButtonCheckState.Unchecked Then
                lStrHeader = lStrHeader + ", Checked-in "
            End If
            If btnUndeliveredMsg.Checked = ButtonCheckState.Unchecked Then
                lStrHeader = lStrHeader + ", Undelivered"
            End If

            If cboUnit.Text <> "Select All" Then
                lStrHeader = lStrHeader + ", Unit"
                ' The unit id is the trimmed text before the first colon, so "12 : North" sends
                ' "12". A unit text with no colon makes Substring throw. Control then goes to the
                ' Catch, and the grid is not rebound.
                lDictOfParas.Add("lStrUnitId", Trim(cboUnit.Text.Substring(0, cboUnit.Text.IndexOf(":"))))
            End If
            If txtFirstName.Text <> "" Then
                lStrHeader = lStrHeader + ", First Name"
                ' The trailing % is appended after trimming, so the value works as a starts-with
                ' pattern; the last name below gets the same treatment.
                lDictOfParas.Add("lStrResidentFirstNameLike", Trim(txtFirstName.Text) & "%")
            End If
            If txtLastName.Text <> "" Then
                lStrHeader = lStrHeader + ", Last Name"
                lDictOfParas.Add("lStrResidentLastNameLike", Trim(txtLastName.Text) & "%")
            End If
            If dtpMsgDate.Checked = True Then
                lStrHeader = lStrHeader + ", Date"
                lDictOfParas.Add("lDtFldRmcedDate", DateFormatting.FormatDate(CStr(dtpMsgDate.Value), False, True, True))
            End If

            ' With a ready printer, a second " Member ..." phrase repeats the active filters,
            ' separated by spaces instead of commas. Only this branch sends the member-number
            ' parameter.
            If AppState.IsPrinterReady Then
                lStrHeader = lStrHeader + " "
                lStrHeader += "Member"
                If lIntKioskUnitId > 0 Then
                    lStrHeader = lStrHeader + " Kiosk Unit"
                End If
                If btnCheckInGuests.Checked = ButtonCheckState.Unchecked Then
                    lStrHeader = lStrHeader + " Checked-in"
                End If
                If btnUndeliveredMsg.Checked = ButtonCheckState.Unchecked Then
                    lStrHeader = lStrHeader + " Undelivered"
                End If
                If cboUnit.Text <> "Select All" Then
                    lStrHeader = lStrHeader + " Unit"
                End If
                ' An empty text is skipped as well as "Select All", because cboMicroUnit can be
                ' unfilled until a unit is chosen.
                If cboMicroUnit.Text <> "Select All" And cboMicroUnit.Text <> "" Then
                    lStrHeader = lStrHeader + " Member Number"
                    lDictOfParas.Add("lStrMemberNum", cboMicroUnit.Text)
                End If
                If txtFirstName.Text <> "" Then
                    lStrHeader = lStrHeader + " First Name"
                End If
                If txtLastName.Text <> "" Then
                    lStrHeader = lStrHeader + " Last Name"
                End If
                If dtpMsgDate.Checked = True Then
                    lStrHeader = lStrHeader + " Date"
                End If
            End If
            lStrHeader = lStrHeader + "."
            DatabaseModule.BindGridWithParameters(lStrHeader, lDgCurr, lDictOfParas, True)
            ' Reapplies the user's last sort after rebinding. Columns 0 and 1, and the initial 0,
            ' are never re-sorted.
            If lIntSortColumn > 1 Then
                lDgCurr.Sort(lDgCurr.Columns(lIntSortColumn), lIntSortOrder)
            End If
            ' A True argument skips the column layout, record count, button states and row
            ' selection. Every caller in this form passes False.
            If lBlnClicked = False Then
                With lDgCurr
                    ' Columns 1 and 11 to 15 carry ids and flags that other methods read by
                    ' position but keep hidden. Column 0 is the check box column under chkAll.
                    .Columns(1).HeaderText = "Message Id"
                    .Columns(11).HeaderText = "Building"
                    .Columns(12).HeaderText = "Floor"
                    .Columns(13).HeaderText = "Unit Id"
                    .Columns(14).HeaderText = "Delivered"
                    .Columns(0).HeaderText = ""
                    .Columns(2).HeaderText = MessageCatalog.GetMessage(653, "Date")
                    .Columns(3).HeaderText = MessageCatalog.GetMessage(654, "Time")
                    ' Replace with the same search and target text gives back the third argument,
                    ' so the header becomes AppState.AppName outright. Column 6 works the same way
                    ' with MessageTokenOne.
                    .Columns(4).HeaderText = Replace("Unit", "Unit", AppState.AppName)
                    .Columns(5).HeaderText = AppState.PrinterQueue
                    .Columns(6).HeaderText = Replace("Resident", "Resident", AppState.MessageTokenOne)
                    .Columns(7).HeaderText = MessageCatalog.GetMessage(655, "From")
                    .Columns(8).HeaderText = MessageCatalog.GetMessage(656, "Taken By")
                    .Columns(9).HeaderText = MessageCatalog.GetMessage(657, "Type")
                    .Columns(10).HeaderText = MessageCatalog.GetMessage(658, "Message")

                    .Columns(2).DefaultCellStyle.Format = AppState.dateFormat
                    .Columns(3).DefaultCellStyle.Format = AppState.ShortTimePattern

                    .Columns(1).Visible = False
                    .Columns(11).Visible = False
                    .Columns(12).Visible = False
                    .Columns(13).Visible = False
                    .Columns(14).Visible = False
                    .Columns(15).Visible = False
                    .Columns(0).Width = 20
                    .Columns(2).Width = 60
                    .Columns(3).Width = 60
                    .Columns(4).Width = 80
                    If AppState.IsPrinterReady Then
                        .Columns(5).Width = 60
                    Else
                        ' Column 5 holds the value shown as PrinterQueue. Without a ready printer
                        ' it is hidden instead of sized, matching the hidden member combo.
                        .Columns(5).Visible = False
                    End If
                    .Columns(6).Width = 110
                    .Columns(7).Width = 110
                    .Columns(8).Width = 90
                    .Columns(9).Width = 80
                    ' The message column takes whatever width the helper computes as left over
                    ' after the fixed-width columns.
                    .Columns(10).Width = SalesHelpers.CalculateGridRemainingWidth(lDgCurr, 10, 12)
                End With
                ' Places chkAll over the column 0 header: about half the header height down (less
                ' 5) and 3 pixels in from the grid's left edge.
                chkAll.Top = lDgCurr.Location.Y + lDgCurr.ColumnHeadersHeight / 2 - 5
                chkAll.Left = lDgCurr.Location.X + 3
                hgMsg.ValuesSecondary.Heading = lDgCurr.RowCount & MessageCatalog.GetMessage(105, " Record(s)")
                btnEdit.Enabled = lDgCurr.RowCount <> 0 ' No reason to click on edit if there are no rows to edit
                btnDelete.Enabled = btnEdit.Enabled ' No reason to click on delete if there are no rows to it
                ddUiSelItem()
            End If
        Catch ex As Exception
            AppState.HandleError(lStrMod + "Error Populating Grid: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Load runs inside ShowDialog, so the id must be stored before the call. Setting an Integer to
    ''' Nothing gives 0, which clears the kiosk filter and re-enables Add for the next plain show.
    ''' </summary>
    Public Sub ShowForContext(ByVal lIntKU As Integer)
        lIntKioskUnitId = lIntKU
        Me.ShowDialog()
        lIntKioskUnitId = Nothing
    End Sub

#End Region

#Region "Form Initialization"
    Private Sub DeliveryMessagesForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub DeliveryMessagesForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        lCls = Nothing
    End Sub

    ''' <summary>
    ''' The order matters: captions first, then focus handlers, then combos, then the grid. The
    ''' ready flag is raised only at the end so the handlers stay idle during setup.
    ''' </summary>
    Private Sub DeliveryMessagesForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            lFlagCbosReadyToUse = False

            ' Reuses the icon of the TapeChartForm default instance so both windows show the same
            ' icon.
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome

            ddUiSetupTitle()

            lCls = New RecordEntity
            Call ddUiPopTxtBoxes()
            Call ddUiCleanForm()
            Call RefreshMessages(dgMsg, False)
            lFlagRePopSelectedIndex = False
            lFlagCbosReadyToUse = True
        Catch ex As Exception
            AppState.HandleError(lStrMod + "Error loading form: ", ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Command Button Events"

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            ' Opens the entry dialog with record id 0. Setting the default instance to Nothing
            ' afterwards disposes it, so the next access builds a fresh form.
            My.Forms.MessageEntryForm.ShowForRecord(0, False)
            My.Forms.MessageEntryForm = Nothing
            Call RefreshMessages(dgMsg, False)
        Catch ex As Exception
            AppState.HandleError(lStrMod + "Error adding a controlled substance: ", ex.Message, "")
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sends the selected row's column 1 id and column 15 flag to the entry dialog. After the
    ''' refresh it reselects the same row index, which may hold a different message if the list
    ''' changed.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Dim lIntColNumOfPK As Integer
        Dim lIntRowNumOfPk As Integer
        Try
            If dgMsg.RowCount = 0 Then
                Exit Sub
            End If
            lIntColNumOfPK = 1
            lIntRowNumOfPk = dgMsg.SelectedRows(0).Index
            My.Forms.MessageEntryForm.ShowForRecord(CInt(dgMsg(lIntColNumOfPK, lIntRowNumOfPk).Value), CBool(dgMsg(15, lIntRowNumOfPk).Value))
            My.Forms.MessageEntryForm = Nothing
            Call RefreshMessages(dgMsg, False)

            SalesHelpers.SelectRowAndCell(dgMsg, lIntRowNumOfPk)

        Catch ex As Exception
            AppState.HandleError(lStrMod + "Error editing a row: ", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' The report shows the message whose column 1 id is on the selected row. No rows means nothing
    ''' happens.
    ''' </summary>
    Private Sub btnReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReport.Click
        If dgMsg.Rows.Count = 0 Then
            Exit Sub
        End If
        lIntAddType = CInt(dgMsg.SelectedRows(0).Cells(1).Value)
        My.Forms.MessageReportForm.ShowForMessage(lIntAddType)
        My.Forms.MessageReportForm = Nothing
    End Sub

    ''' <summary>
    ''' Counts ticked column 0 boxes first. With none ticked it shows a notice and stops, and the OK
    ''' or Cancel choice is ignored. The confirmation defaults to No. Each ticked row then gets its
    ''' own UPDATE, with the id passed through CInt before it is joined into the SQL.
    ''' </summary>
    Private Sub btnDelivered_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelivered.Click
        Dim lIntCheckedCount As Integer = 0
        Dim lIntRowNum As Integer
        Dim lIntIdx As Integer
        Try
            With dgMsg
                For lIntRowNum = 0 To .RowCount - 1
                    If .Rows(lIntRowNum).Cells(0).Value = True Then
                        lIntCheckedCount = lIntCheckedCount + 1
                    End If
                Next
            End With
            If lIntCheckedCount = 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(659, "Please select at least one message."), AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
                Exit Sub
            End If
            If zaldetiaMsgBox.Show(MessageCatalog.GetMessage(660, "Mark the selected messages as delivered?"), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
            With dgMsg
                For lIntIdx = 0 To .Rows.Count - 1
                    If .Item(0, lIntIdx).Value = True Then
                        DatabaseModule.ExecuteCommand("UPDATE tblMessages SET bFldDelivered = 1 WHERE iCDMessagesId = " & CStr(CInt(dgMsg(1, lIntIdx).Value)))
                    End If
                Next
            End With
            Call RefreshMessages(dgMsg, False)
        Catch ex As Exception
            AppState.HandleError(lStrMod + "Error marking messages as delivered: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as btnDelivered_Click, except each ticked row gets a DELETE. Rows are read by
    ''' index before the final refresh, so the indexes stay valid while the loop runs.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim lIntCheckedCount As Integer = 0
        Dim lIntRowNum As Integer
        Dim lIntIdx As Integer
        Try
            With dgMsg
                For lIntRowNum = 0 To .RowCount - 1
                    If .Rows(lIntRowNum).Cells(0).Value = True Then
                        lIntCheckedCount = lIntCheckedCount + 1
                    End If
                Next
            End With
            If lIntCheckedCount = 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(661, "Please select at least one message to delete."), AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
                Exit Sub
            End If
            If zaldetiaMsgBox.Show("Are you sure you want to delete the selected messages?", AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
            With dgMsg
                For lIntIdx = 0 To .Rows.Count - 1
                    If .Item(0, lIntIdx).Value = True Then
                        DatabaseModule.ExecuteCommand("DELETE FROM tblMessages WHERE iCDMessagesId = " & CStr(CInt(dgMsg(1, lIntIdx).Value)))
                    End If
                Next
            End With
            Call RefreshMessages(dgMsg, False)
        Catch ex As Exception
            AppState.HandleError(lStrMod + "Error deleting messages: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Both cases keep the state the click produced and rebind. A state other than Checked or
    ''' Unchecked skips the refresh.
    ''' </summary>
    Private Sub btnUndeliveredMsg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUndeliveredMsg.Click
        Try
            Select Case btnUndeliveredMsg.Checked
                Case ButtonCheckState.Checked
                    btnUndeliveredMsg.Checked = ButtonCheckState.Checked
                    Call RefreshMessages(dgMsg, False)
                Case ButtonCheckState.Unchecked
                    btnUndeliveredMsg.Checked = ButtonCheckState.Unchecked
                    Call RefreshMessages(dgMsg, False)
            End Select
        Catch ex As Exception
            AppState.HandleError(lStrMod + "Error changing between resident and guests: ", ex.Message, "")
        End Try
    End Sub

    Private Sub btnCheckInGuests_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckInGuests.Click
        Try
            Select Case btnCheckInGuests.Checked
                Case ButtonCheckState.Checked
                    btnCheckInGuests.Checked = ButtonCheckState.Checked
                    Call RefreshMessages(dgMsg, False)
                Case ButtonCheckState.Unchecked
                    btnCheckInGuests.Checked = ButtonCheckState.Unchecked
                    Call RefreshMessages(dgMsg, False)
            End Select
        Catch ex As Exception
            AppState.HandleError(lStrMod + "Error changing between resident and guests: ", ex.Message, "")
        End Try
    End Sub
#End Region

#Region "Combo Boxes Selected Index Changed"

    ''' <summary>
    ''' The search uses whatever filters are currently set. Combo changes alone only refill the
    ''' dependent combos.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Call RefreshMessages(dgMsg, False)
    End Sub

    ''' <summary>
    ''' Only the floor list is refilled here. The cascade goes further only if that refill raises
    ''' cboFloor's SelectedIndexChanged.
    ''' </summary>
    Private Sub cboBuilding_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBuilding.SelectedIndexChanged
        If lFlagCbosReadyToUse = False Then
            Exit Sub
        End If
        SalesHelpers.ShowFormattedReport(cboFloor, CInt(Val(cboBuilding.SelectedValue)), False, False, False)
    End Sub

    Private Sub cboFloor_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFloor.SelectedIndexChanged
        If lFlagCbosReadyToUse = False Then
            Exit Sub
        End If
        Call ddUiSetCboUnit()
    End Sub

    Private Sub cboUnitType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUnitType.SelectedIndexChanged
        If lFlagCbosReadyToUse = False Then
            Exit Sub
        End If
        Call ddUiSetCboMicroUnit()
    End Sub

    ''' <summary>
    ''' Resetting runs the combo handlers again (the ready flag is already True), and then rebinds
    ''' with cleared filters.
    ''' </summary>
    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        Call ddUiCleanForm()
        Call RefreshMessages(dgMsg, False)
    End Sub

#End Region

#Region "Grid Box Selected Done, Clicked on, CheckBox, etc"

    ''' <summary>
    ''' Applies chkAll's state to every row's column 0 box, unless the change came from
    ''' dgMsg_CellContentClick.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Try
            If lFlagRePopSelectedIndex Then
                Exit Sub
            End If
            SalesHelpers.SetColumnChecked(dgMsg, chkAll.CheckState, 0)
        Catch ex As Exception
            AppState.HandleError(lStrMod + "Error Selecting all Controlled Substance ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Keeps chkAll in step with the row boxes. The clicked box's pending state is read from
    ''' EditedFormattedValue. When that box is being checked, the checked count plus one is compared
    ''' with the row count: with 4 of 5 already checked, 5 &gt;= 5 sets chkAll.
    ''' </summary>
    Private Sub dgMsg_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgMsg.CellContentClick
        Try
            If lFlagCbosReadyToUse = False Or e.RowIndex = -1 Then
                Exit Sub
            End If
            Dim lIntColNum As Integer
            lIntColNum = e.ColumnIndex
            If lIntColNum = 0 Then
                lFlagRePopSelectedIndex = True
                If dgMsg(0, e.RowIndex).EditedFormattedValue = False Then
                    chkAll.Checked = False
                ElseIf (SalesHelpers.CountCheckedRows(dgMsg) + 1) >= dgMsg.Rows.Count Then
                    chkAll.Checked = True
                Else
                    chkAll.Checked = False
                End If
                lFlagRePopSelectedIndex = False
            End If
        Catch ex As Exception
            AppState.HandleError(lStrMod + "Error Selecting Controlled Substance Item ", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Header clicks (row -1) are ignored. Otherwise it opens the edit dialog for the selected row,
    ''' the same as pressing Edit.
    ''' </summary>
    Private Sub dgMsg_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgMsg.CellDoubleClick
        Try
            If dgMsg.Rows.Count = 0 Or e.RowIndex = -1 Then
                Exit Sub
            End If
            Call btnEdit_Click(sender, e)
        Catch ex As Exception
            AppState.HandleError(lStrMod + "Error Selecting Data Cell: ", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Recolours the selected-cell text from the column 14 flag each time the selection moves, so a
    ''' delivered row stays brown while highlighted.
    ''' </summary>
    Private Sub dgMsg_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgMsg.SelectionChanged
        If lFlagCbosReadyToUse = False Or AppState.IsNoneSelected Then
            Exit Sub
        End If
        With dgMsg
            If .SelectedRows.Count = 0 Then
                Exit Sub
            End If
            Select Case .Item(14, .SelectedRows(0).Index).Value
                Case 0
                    .StateSelected.DataCell.Content.Color1 = Color.Black
                Case 1
                    .StateSelected.DataCell.Content.Color1 = Color.Brown
            End Select
        End With

    End Sub

#End Region

#Region "Screen Manipulation"
    ''' <summary>
    ''' An empty list on first show opens the add dialog straight away, unless Add is disabled.
    ''' </summary>
    Private Sub DeliveryMessagesForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            ' Shown fires after Load has done its first bind, so the row count here reflects the
            ' starting filters.
            If dgMsg.Rows.Count = 0 AndAlso btnAdd.Enabled Then
                btnAdd_Click(sender, e)
            End If
        Catch ex As Exception
            AppState.HandleError(lStrMod + "Error zooming into a row: ", ex.Message, "")
        End Try
    End Sub

#End Region

#Region "SC Specific UI Component "
    ''' <summary>
    ''' Replaces the words "Resident" and "Unit" in captions with values from AppState. The member
    ''' label is set outright to PrinterQueue, the same text used for grid column 5.
    ''' </summary>
    Private Sub ddUiSetupTitle()

        Try
            Me.Text = Replace(Me.Text, "Resident", AppState.MessageTokenOne)
            btnCheckInGuests.Text = Replace(btnCheckInGuests.Text, "Resident", AppState.MessageTokenOne)
            hgMsg.ValuesPrimary.Heading = Replace(hgMsg.ValuesPrimary.Heading, "Resident", AppState.MessageTokenOne)
            lblUnit.Text = Replace(lblUnit.Text, "Unit", (AppState.AppName))
            lblUnitType.Text = Replace(lblUnitType.Text, "Unit", (AppState.AppName))
            lblMicroUnit.Text = AppState.PrinterQueue

        Catch ex As Exception
            AppState.HandleError(lStrMod + "Error in setupTitle: ", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Despite its name, it handles cboUnit.SelectedIndexChanged. It loads the member numbers of
    ''' the chosen unit into cboMicroUnit, whose text RefreshMessages later sends as lStrMemberNum.
    ''' </summary>
    Private Sub cboMicroUnit_RefreshingSuggestions(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboUnit.SelectedIndexChanged
        Dim lStrSql As String = ""
        If lFlagCbosReadyToUse = False Then
            Exit Sub
        End If
        Try
            lStrSql = "0 ; SELECT tblMicroUnits.iCDMicrounitsId,tblMicroUnits.vMemberNum FROM tblMicroUnits" & _
                        " WHERE tblMicroUnits.iRFUnitsId = " & cboUnit.SelectedValue & " AND tblMicroUnits.iCDMicrounitsId =tblMicroUnits.iCDMicrounitsId"
            DatabaseModule.BindLookupControl(lStrSql, cboMicroUnit, True, False)
        Catch ex As Exception
            AppState.HandleError(lStrMod + "Error Populating Micro Unit Combo Box: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Saves the sort the user picked, so RefreshMessages can reapply it after the grid is rebound.
    ''' </summary>
    Private Sub dgMsg_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgMsg.Sorted
        Try
            lIntSortOrder = dgMsg.SortOrder - 1
            lIntSortColumn = dgMsg.SortedColumn.Index
        Catch ex As Exception
            AppState.HandleError(lStrMod + "Error Sorting the Columns: ", ex.Message, "")
        End Try
    End Sub

#End Region

End Class
