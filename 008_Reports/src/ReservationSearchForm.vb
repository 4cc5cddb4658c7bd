' Searches reservations and bookings by location, guest name, IDs, dates, status and business
' source, and drives edit, delete, cancel/activate, copy, print and e-mail actions on the selected
' row. Load fills the lookup combos in the order building, floor, unit type, unit, then calls
' FillReservationGrid. FillReservationGrid builds SQL filter fragments plus a dictionary of
' entered values and hands them to SqlStatementRunner, which fills dgReservation. Row actions
' first set AppState.ActiveRequestCount to an operation code.
' FillSelectedReservationAndBookingInformation then decodes the selected row into the shared ID
' fields and pushes them onto TapeChartForm, and TapeChartForm.ApplyFloorSelection carries out the
' work. The grid is refilled afterwards, and closing the form resets those TapeChartForm values.
Imports ZALDETIA
Imports ELTETIX
Imports ELTETIX.Libraries
Imports ELTETIX.Libraries.Enumerations

Public Class ReservationSearchForm
    ''' <summary>
    ''' Prefix put in front of a resource string in every AppState.HandleError call, so each
    ''' reported error names this form and the failing routine.
    ''' </summary>
    Private intModuleName As String = "frmResMgr"
    ''' <summary>
    ''' Created in Load before InitialForm runs. LoadDefaultFieldFind checks it for Nothing and
    ''' ignores check-button events raised before it exists.
    ''' </summary>
    Dim uResExtend As SqlStatementRunner
    ''' <summary>
    ''' Kept False while Load runs. The combo SelectedIndexChanged handlers return early during that
    ''' time, so InitialForm's own ordered Display* calls are not repeated by the events they raise.
    ''' </summary>
    Dim blnFormFullyLoaded As Boolean

    ''' <summary>
    ''' Column positions in the result set from BuildAndExecuteQuery; they must stay in step with
    ''' that query's column order. Columns 12 to 24 hold flags and internal IDs that
    ''' FillReservationGrid hides but row actions still read.
    ''' </summary>
    Const ColResID As Integer = 0
    Const ColROID As Integer = 1
    Const ColRegistrationNo As Integer = 2
    Const ColBookingID As Integer = 3
    Const ColFirstName As Integer = 4
    Const ColLastName As Integer = 5
    Const ColChkInDate As Integer = 6
    Const ColChkOutDate As Integer = 7
    Const ColNoOfDays As Integer = 8
    Const ColBookingSource As Integer = 9
    Const ColUnit As Integer = 10
    Const ColUnitTypeCode As Integer = 11
    Const ColResAC As Integer = 12
    Const ColResStatus As Integer = 13
    Const ColResUnitID As Integer = 14
    Const ColResBookID As Integer = 15

    Const ColResFolioID As Integer = 16
    Const ColBookFolioID As Integer = 17
    Const ColUnitID As Integer = 18
    Const ColBookUnitID As Integer = 19
    Const ColResUnitTypeID As Integer = 20
    Const ColBookUnitTypeID As Integer = 21
    Const ColResNoOfAdults As Integer = 22
    Const ColBookingNoOfAdults As Integer = 23
    Const ColResNoOfChildren As Integer = 24
    ''' <summary>
    ''' View filter taken from the check-button group: 0 = Active, 1 = Cancelled, 2 = All. With 2,
    ''' no ResActive clause is added.
    ''' </summary>
    Dim intRegit As Integer

    ''' <summary>
    ''' Selection state written by FillSelectedReservationAndBookingInformation, FillFolioMap and
    ''' tsRegistrationRes_Click. A value of -1 means the selected row has no such ID.
    ''' </summary>
    Dim intResID As Integer
    Dim intBookID As Integer
    Dim glBookID As Integer
    Dim intUnitID As Integer
    Dim intRegis As Integer
    ''' <summary>
    ''' Row kind of the selection: 2 when the BookingID cell has a value, 3 when it is DBNull. It
    ''' picks the ActiveRequestCount codes and the context-menu captions.
    ''' </summary>
    Dim intSelstatus As Integer
    ''' <summary>
    ''' Last sort written by dgReservation_Sorted and reapplied after each refill. iSortOrder
    ''' already holds a ListSortDirection value (0 ascending, 1 descending).
    ''' </summary>
    Dim iSortOrder As Integer
    Dim iSortedcolumn As Integer

    ''' <summary>
    ''' Raises the form above other windows each time it is activated.
    ''' </summary>
    Private Sub frmResMgr_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        Me.BringToFront()

    End Sub
    ''' <summary>
    ''' Refreshes the tape chart, using ApplyPendingUpdates when ConfigValue102 is 3 or 4 and
    ''' RefreshFloorView otherwise. It then clears the operation code and resets the five
    ''' TapeChartForm values that FillSelectedReservationAndBookingInformation sets, so no stale
    ''' selection outlives this form.
    ''' </summary>
    Private Sub frmResMgr_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If AppState.ConfigValue102 = 3 Or AppState.ConfigValue102 = 4 Then
            My.Forms.TapeChartForm.ApplyPendingUpdates()
        Else
            My.Forms.TapeChartForm.RefreshFloorView()
        End If
        AppState.ActiveRequestCount = 0
        My.Forms.TapeChartForm.SetRowCount(1)
        My.Forms.TapeChartForm.SetColumnCount(-1)
        My.Forms.TapeChartForm.SetPageSize(-1)
        My.Forms.TapeChartForm.SetTimeoutSeconds(-1)
        My.Forms.TapeChartForm.SetMaxRetries(-1)

    End Sub
    ''' <summary>
    ''' Also run by the Reset button. The order matters: the load flag goes False first, uResExtend
    ''' must exist before InitialForm and FillReservationGrid use it, and the flag is set True only
    ''' after the grid is filled.
    ''' </summary>
    Private Sub ReservationManager_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            Me.Icon = My.Forms.TapeChartForm.Icon

            AllowFormChrome = AppState.allowFormChrome

            ' On displays above the standard 96 DPI, the header padding of the top group box is
            ' reduced.
            If ELTETIX.Libraries.Common.GetDPI(Me) > 96 Then
                Me.gbTop.StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
                Me.gbTop.StateCommon.HeaderPrimary.ButtonPadding = New Padding(-1, -2, -1, -2)
            End If

            blnFormFullyLoaded = False
            uResExtend = New SqlStatementRunner
            InitialForm()
            SetCaption()
            FillReservationGrid()

            SetModeContextMenu()

            blnFormFullyLoaded = True
        Catch ex As Exception
            AppState.HandleError(intModuleName & ResourceStrings.StringTable.GetString2(136328), ex.Message, "")
        End Try

    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Turns the no-show toggle off before searching, so Find never applies the no-show clause. It
    ''' warns when the refreshed grid has no rows.
    ''' </summary>
    Private Sub btnFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFind.Click
        Try
            btnNoshow.Checked = False
            FillReservationGrid()
            If dgReservation.RowCount = 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetText(307, "No Active Reservation could be found"), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            AppState.HandleError(intModuleName & ResourceStrings.StringTable.GetString2(136336), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Points the context-menu items at the toolbar button handlers. Both tsCancelRes and
    ''' tsActiveRes go to btnCancel_Click, which decides the direction from the current view and
    ''' row.
    ''' </summary>
    Private Sub setContextMenuGrid()
        Try

            AddHandler tsCancelRes.Click, AddressOf btnCancel_Click
            AddHandler tsDeleteRes.Click, AddressOf btnDelete_Click
            AddHandler tsEditRes.Click, AddressOf btnEdit_Click

            AddHandler tsCopyRes.Click, AddressOf btnCopy_Click

            AddHandler tsActiveRes.Click, AddressOf btnCancel_Click

        Catch ex As Exception
            AppState.HandleError(intModuleName & ResourceStrings.StringTable.GetString2(136340), ex.Message, "")

        End Try
    End Sub
    ''' <summary>
    ''' Legend colours are set to the same colours SetFieldColorGrid uses for status 0, 1 and 2. The
    ''' lookups are filled in dependency order because each Display* method reads the values
    ''' selected in the combos filled before it.
    ''' </summary>
    Private Sub InitialForm()
        Try
            setContextMenuGrid()

            lblConfirmColor.BackColor = My.Forms.TapeChartForm.lblReserved.LinkColor
            lblConfirm.ForeColor = My.Forms.TapeChartForm.lblReserved.LinkColor
            lblUnconfirmColor.BackColor = Color.Red
            lblUnConfirm.ForeColor = Color.Red
            lblNoShowColor.BackColor = Color.Black
            lblNoShow.ForeColor = Color.Black

            DisplayBuildingName()
            DisplayFloorName()
            DisplayUnitType()
            DisplayUnit()

            LoadBusinessSource()
            ' Resets the view to Active and clears the text filters. Both date pickers are
            ' unchecked, so their dates do not filter until the user ticks them.
            chksetReservationType.CheckedButton = Me.chkbtnActive
            Me.txtBookingID.Text = ""
            Me.txtResID.Text = ""
            Me.txtFirstName.Text = ""
            Me.txtLastName.Text = ""
            Me.dtpChkInDate.Value = AppState.ReferenceDate
            Me.dtpResDate.Value = AppState.ReferenceDate
            Me.dtpChkInDate.Checked = False
            Me.dtpResDate.Checked = False

            ' Index 0 means no status filter. FillReservationGrid subtracts 1 from the index to
            ' get RESTATUSID, so Reserved, Checked In and WalkedIn map to 0, 1 and 2.
            With cboStatus
                .Items.Clear()
                .Items.Add("-- ALL --")
                .Items.Add(MessageCatalog.GetText(393, "Reserved"))
                .Items.Add(MessageCatalog.GetText(394, "Checked In"))
                .Items.Add(MessageCatalog.GetText(395, "WalkedIn"))
                .SelectedIndex = 0
            End With

            ' The unposted-booking link is shown only with a CRS licence. It is enabled only when
            ' DatabaseModule.QueryInt returns a positive count for the given arguments.
            If AppState.IsCrsLicensed Then
                lnkUnPostedBooking.Visible = True

                If DatabaseModule.QueryInt("RVID", "0") > 0 Then
                    lnkUnPostedBooking.Enabled = True
                Else
                    lnkUnPostedBooking.Enabled = False
                End If
            Else
                lnkUnPostedBooking.Visible = False
            End If

            ' The franchise folio field and its label appear only when AppState.IsPrinterReady is
            ' False. The field is emptied so it adds no filter.
            txtFranchiseFolioNo.Visible = Not AppState.IsPrinterReady
            lblFranchiseFolioNo.Visible = Not AppState.IsPrinterReady
            txtFranchiseFolioNo.Text = String.Empty
            intRegit = 0

        Catch ex As Exception
            AppState.HandleError(intModuleName & ResourceStrings.StringTable.GetString2(136368), ex.Message, "")

        End Try
    End Sub
    ''' <summary>
    ''' Reset is a full reload: every filter, combo and the grid are rebuilt by
    ''' ReservationManager_Load.
    ''' </summary>
    Private Sub btnReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReset.Click
        Try

            ReservationManager_Load(sender, e)

        Catch ex As Exception
            AppState.HandleError(intModuleName & ResourceStrings.StringTable.GetString2(136372), ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Colours each row's text by its hidden status value: 0 red, 1 the tape chart's reserved link
    ''' colour, 2 black. Any other value leaves the row style unchanged.
    ''' </summary>
    Private Sub SetFieldColorGrid()

        Dim i As Integer

        Try
            With dgReservation
                For i = 0 To .Rows.Count - 1
                    If .Item(ColResStatus, i).Value = 0 Then
                        .Rows(i).DefaultCellStyle.ForeColor = Color.Red
                    ElseIf .Item(ColResStatus, i).Value = 1 Then
                        .Rows(i).DefaultCellStyle.ForeColor = My.Forms.TapeChartForm.lblReserved.LinkColor
                    ElseIf .Item(ColResStatus, i).Value = 2 Then
                        .Rows(i).DefaultCellStyle.ForeColor = Color.Black
                    End If

                Next
            End With
        Catch ex As Exception
            AppState.HandleError(intModuleName & ResourceStrings.StringTable.GetString2(136376), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Filters are collected into three fragments: strWhere for most fields, strMedWhename for the
    ''' unit and reservation ID, and strMedWhere for the booking ID. htInputClause maps a field name
    ''' to the entered text followed by " / ". After the query it restores the sort, lays out the
    ''' columns, shows the count, and refreshes selection state, colours and menus.
    ''' </summary>
    Private Sub FillReservationGrid()

        Dim strWhere As String = ""
        Dim strMedWhere As String
        Dim strMedWhename As String = ""
        Dim bFirstName As Boolean
        Dim htInputClause As Dictionary(Of String, String)
        Dim intStatus As Integer

        strMedWhere = ""
        bFirstName = False
        ' RESTATUSID value that the active/cancelled clause excludes or tests for. It matches the
        ' third status entry in cboStatus.
        intStatus = 2

        Try
            htInputClause = New Dictionary(Of String, String)

            ' When no check button is set, the filter falls back to the Active view (0).
            If chkbtnActive.Checked = True Then
                intRegit = 0
            ElseIf chkbtnCancelled.Checked = True Then
                intRegit = 1
            ElseIf chkbtnAll.Checked = True Then
                intRegit = 2
            Else
                intRegit = 0
            End If

            ' "-- ALL --" means no filter. Each dictionary key is added at most once per call,
            ' because Dictionary.Add throws on a duplicate key.
            If cboBuildingName.Text <> "-- ALL --" Then
                strWhere = strWhere + ResourceStrings.StringTable.GetString2(136384)
                htInputClause.Add("BuildingType", cboBuildingName.Text + " / ")
            End If

            If cboFloorName.Text <> "-- ALL --" Then
                ' The "-- Default --" floor adds no SQL fragment. It sets bFirstName instead and
                ' records AppState.AppName as the floor value.
                If cboFloorName.Text = "-- Default --" Then
                    bFirstName = True
                    htInputClause.Add("FloorName", AppState.AppName + " / ")
                Else
                    strWhere = strWhere + ResourceStrings.StringTable.GetString2(136412)
                    htInputClause.Add("FloorName", cboFloorName.Text + " / ")
                End If


            End If

            If cboUnitType.Text <> "-- ALL --" Then
                strWhere = strWhere + ResourceStrings.StringTable.GetString2(136428)
                htInputClause.Add("UnitType", cboUnitType.Text + " / ")
            End If

            If dtpResDate.Checked = True Then
                ' A date filters only while its picker is checked. The value is turned into text
                ' by DateFormatting.FormatDate and compared as a quoted literal.
                strWhere = strWhere + " and RVRESERVATIONDATE ='" + DateFormatting.FormatDate(CStr(dtpResDate.Value), False, True, True) + "'"
            End If

            If Trim(txtFirstName.Text) <> "" Then
                strWhere = strWhere + ResourceStrings.StringTable.GetString2(136448)
                htInputClause.Add("FirstName", Trim(txtFirstName.Text) + " / ")
            End If

            If Trim(txtLastName.Text) <> "" Then
                strWhere = strWhere + ResourceStrings.StringTable.GetString2(136460)
                htInputClause.Add("LastName", Trim(txtLastName.Text) + " / ")
            End If

            If dtpChkInDate.Checked = True Then
                strWhere = strWhere + " and RVCHECKINDATE ='" + DateFormatting.FormatDate(CStr(dtpChkInDate.Value), False, True, True) + "'"
            End If

            ' Skipped in the All view. With no-show on, the clause comes from resource fragments
            ' built around intRegit and intStatus. Otherwise status 2 is excluded unless the user
            ' chose WalkedIn. Example: Active view with status "-- ALL --" gives index 0 - 1 = -1
            ' ≠ 2, so the clause is ResActive = 0 and RESTATUSID <> 2. Choosing WalkedIn gives
            ' index 3 - 1 = 2, so only ResActive = 0 is added and the status filter below adds
            ' RESTATUSID = 2.
            If intRegit <> 2 Then

                If btnNoshow.Checked Then
                    strWhere = strWhere + ResourceStrings.StringTable.GetString2(136480) & intRegit & ResourceStrings.StringTable.GetString2(136484) & intStatus & ResourceStrings.StringTable.GetString2(136488) & intRegit & ResourceStrings.StringTable.GetString2(136492)
                ElseIf cboStatus.SelectedIndex - 1 <> intStatus Then
                    strWhere = strWhere + "and (RA.ResActive = " & intRegit & "  and  RV.RESTATUSID <>" & intStatus & ")"
                Else
                    strWhere = strWhere + "and (RA.ResActive = " & intRegit & ") "
                End If

            End If

            If cboUnit.Text <> "-- ALL --" Then
                strMedWhename = strMedWhename + ResourceStrings.StringTable.GetString2(136520)
                htInputClause.Add("UnitName", cboUnit.Text + " / ")
            End If

            If Trim(txtResID.Text) <> "" Then
                ' Val reads leading digits and gives 0 when there are none. For example, "12ab"
                ' becomes '12' and "abc" becomes '0'.
                strMedWhename = strMedWhename + "and RES.RESID ='" + CStr(Val(txtResID.Text)) + "'"
            End If
            If Trim(txtBookingID.Text) <> "" Then
                strMedWhere = "and RE.BOOKID ='" + CStr(Val(txtBookingID.Text)) + "'"
            End If

            ' Converts the combo index to RESTATUSID by subtracting 1. For example, Checked In at
            ' index 2 gives RESTATUSID = 1.
            If cboStatus.SelectedIndex <> 0 Then
                strWhere = strWhere + " and RV.RESTATUSID =" & (cboStatus.SelectedIndex - 1) & ""
            End If


            ' Index 0 is the "-- ALL --" row that LoadBusinessSource inserts with BuSID 0. Any
            ' later index filters on that row's BuSID.
            If cboBusinessSource.SelectedIndex <> 0 Then
                strWhere = strWhere + " and RV.BusinessSourceID =" & cboBusinessSource.SelectedValue & ""
            End If

            If txtFranchiseFolioNo.Text.Trim() <> "" Then
                strWhere += ResourceStrings.StringTable.GetString2(136556)
                ' Unlike the other entries, the franchise folio value has no " / " suffix.
                htInputClause.Add("FranchiseFolioNo", txtFranchiseFolioNo.Text.Trim())
            End If

            ' The final argument is True only for the Cancelled view. All and Active pass False.
            If intRegit = 1 Then
                uResExtend.BuildAndExecuteQuery(dgReservation, strWhere, strMedWhename, strMedWhere, bFirstName, htInputClause, True)
            Else
                uResExtend.BuildAndExecuteQuery(dgReservation, strWhere, strMedWhename, strMedWhere, bFirstName, htInputClause, False)
            End If

            ' Reapplies the last sort only when it was on a column index above 1. The default of 0
            ' means no sort is reapplied.
            If iSortedcolumn > 1 Then
                dgReservation.Sort(dgReservation.Columns(iSortedcolumn), CType(iSortOrder, System.ComponentModel.ListSortDirection))
            End If

            If AppState.IsPrinterReady Then
                gbTop.Height = 120
            End If

            dgReservation.Columns(ColResID).ReadOnly = True

            ' The ResID column is hidden when AppState.Precision is 1, and the ROID column when
            ' AppState.GracePeriodDays is 1.
            If AppState.Precision = 1 Then
                dgReservation.Columns(ColResID).Visible = False
            End If
            If AppState.GracePeriodDays = 1 Then
                dgReservation.Columns(ColROID).Visible = False
            End If

            ' These columns hold IDs, flags and counts used by row actions and colouring. They
            ' stay in the grid but are hidden from the user.
            dgReservation.Columns(ColBookFolioID).Visible = False
            dgReservation.Columns(ColUnitID).Visible = False
            dgReservation.Columns(ColResFolioID).Visible = False
            dgReservation.Columns(ColResUnitID).Visible = False
            dgReservation.Columns(ColResBookID).Visible = False
            dgReservation.Columns(ColResStatus).Visible = False
            dgReservation.Columns(ColResAC).Visible = False
            dgReservation.Columns(ColBookUnitID).Visible = False
            dgReservation.Columns(ColResUnitTypeID).Visible = False
            dgReservation.Columns(ColBookingNoOfAdults).Visible = False
            dgReservation.Columns(ColResNoOfChildren).Visible = False
            dgReservation.Columns(ColResNoOfAdults).Visible = False
            dgReservation.Columns(ColBookUnitTypeID).Visible = False

            dgReservation.Columns(ColResID).Width = 65
            dgReservation.Columns(ColROID).Width = 55
            dgReservation.Columns(ColRegistrationNo).Width = 60
            dgReservation.Columns(ColBookingID).Width = 55
            dgReservation.Columns(ColFirstName).Width = 95
            dgReservation.Columns(ColLastName).Width = 95
            dgReservation.Columns(ColChkInDate).Width = 58
            dgReservation.Columns(ColChkOutDate).Width = 58
            dgReservation.Columns(ColNoOfDays).Width = 58
            ' Only one of the unit-type-code and unit columns is shown, chosen by
            ' AppState.IsPrinterReady. The other is hidden.
            If AppState.IsPrinterReady = False Then
                dgReservation.Columns(ColUnitTypeCode).Width = 70
                dgReservation.Columns(ColUnit).Visible = False
            Else
                dgReservation.Columns(ColUnitTypeCode).Visible = False
                dgReservation.Columns(ColUnit).Width = 90
            End If
            ' The booking source column takes the width left over after the fixed columns.
            ' SalesHelpers.CalculateGridRemainingWidth gets a different last argument in each
            ' layout.
            If AppState.IsPrinterReady = False Then
                dgReservation.Columns(ColBookingSource).Width = SalesHelpers.CalculateGridRemainingWidth(dgReservation, 9, 9)
            Else
                dgReservation.Columns(ColBookingSource).Width = SalesHelpers.CalculateGridRemainingWidth(dgReservation, 9, 10)
            End If

            ' Header captions put AppState.AppName in place of the placeholder text "CLINIC" and
            ' use the configured caption for the unit type code column.
            dgReservation.Columns(ColBookingSource).HeaderText = Replace(dgReservation.Columns(ColBookingSource).HeaderText, "CLINIC", AppState.AppName)
            dgReservation.Columns(ColUnitTypeCode).HeaderText = AppState.ConfigCaption

            ' UpdateSelectionState runs before SetToolstripMenuFormat. It refreshes intSelstatus
            ' for the new first selected row.
            gbMiddle.ValuesSecondary.Heading = dgReservation.RowCount & MessageCatalog.GetText(105, " Reservation(s) found")
            UpdateSelectionState()
            SetFieldColorGrid()
            SetToolstripMenuFormat()
            ' Leaving through Exit Sub inside the Try still runs the Finally block.
            Exit Sub

        Catch ex As Exception
            AppState.HandleError(intModuleName & ResourceStrings.StringTable.GetString2(136572), ex.Message, "")
        Finally

            htInputClause = Nothing
        End Try

    End Sub
    ''' <summary>
    ''' Builds a two-column table whose first row is a synthetic "-- ALL --" entry with ID 0, then
    ''' adds every BusinessSource row ordered by name. FillReservationGrid relies on that entry
    ''' being at index 0.
    ''' </summary>
    Private Sub LoadBusinessSource()
        Dim rdr As SqlClient.SqlDataReader
        Dim sSQLstring As String = ""
        Dim dtBussSource As DataTable = Nothing
        Dim drBussSource As DataRow = Nothing
        Dim cmd As SqlClient.SqlCommand = Nothing
        rdr = Nothing
        Try
            dtBussSource = New DataTable

            With dtBussSource
                .Columns.Add("BuSID")
                .Columns.Add("BuSName")
            End With

            drBussSource = dtBussSource.NewRow
            drBussSource("BuSID") = 0
            drBussSource("BuSName") = "-- ALL --"

            dtBussSource.Rows.Add(drBussSource)
            drBussSource = Nothing

            sSQLstring = "SELECT BuSID,BuSName  FROM BusinessSource "
            sSQLstring = sSQLstring + " ORDER BY BuSName"


            cmd = New SqlClient.SqlCommand
            With cmd
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = sSQLstring
                ' Runs on the shared AppState.DbConnection. ExecuteReader needs that connection to
                ' be open already.
                .Connection = AppState.DbConnection
                rdr = .ExecuteReader()
            End With

            If rdr.HasRows = True Then
                While rdr.Read
                    drBussSource = dtBussSource.NewRow
                    drBussSource("BuSID") = CInt(rdr("BuSID"))
                    drBussSource("BuSName") = rdr("BuSName")
                    dtBussSource.Rows.Add(drBussSource)
                    drBussSource = Nothing
                End While
            End If


            With cboBusinessSource
                ' Clearing DataSource first is required because Items cannot be modified while the
                ' combo is data-bound.
                .DataSource = Nothing
                .Items.Clear()
                .DataSource = dtBussSource
                .ValueMember = "BuSID"
                .DisplayMember = "BuSname"
            End With

            If cboBusinessSource.Items.Count > 0 Then
                cboBusinessSource.SelectedIndex = 0
            End If

        Catch ex As Exception
            AppState.HandleError(intModuleName & ResourceStrings.StringTable.GetString2(136628), ex.Message, "")

        Finally
            drBussSource = Nothing
            ' Closing the reader in Finally frees the shared connection for later commands, even
            ' when reading failed.
            If rdr IsNot Nothing Then
                If rdr.IsClosed = False Then
                    rdr.Close()
                End If
                rdr = Nothing
            End If
            If cmd IsNot Nothing Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try


    End Sub

    ''' <summary>
    ''' Fills the building combo from the Building table ordered by name and selects the first
    ''' entry. DisplayFloorName, DisplayUnitType and DisplayUnit all read the value selected here.
    ''' </summary>
    Private Sub DisplayBuildingName()
        Dim sSQLstring As String = ""
        Try

            sSQLstring = "SELECT BuildingID, Buildingname " + " FROM Building " + " ORDER BY Buildingname"

            DatabaseModule.BindLookupControl(sSQLstring, cboBuildingName, False, True)
            cboBuildingName.SelectedIndex = 0
        Catch ex As Exception
            AppState.HandleError(intModuleName & ResourceStrings.StringTable.GetString2(136636), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns without reloading when the building value is negative. A value of 0 lists floors of
    ''' every building, and a positive value restricts the list to that building. In print preview,
    ''' resource fragments and AppState.AppName are put in front of the query.
    ''' </summary>
    Private Sub DisplayFloorName()
        Dim sSQLstring As String = ""
        Try

            If cboBuildingName.SelectedValue < 0 Then
                Exit Sub
            End If
            sSQLstring = "SELECT  Floor_id, Floor_Name  FROM Floor_Master"
            If cboBuildingName.SelectedValue > 0 Then
                sSQLstring = sSQLstring + " where  BuildingID  = " & cboBuildingName.SelectedValue & ""
            End If
            If AppState.IsPrintPreview Then
                sSQLstring = ResourceStrings.StringTable.GetString2(136652) + AppState.AppName + ResourceStrings.StringTable.GetString2(136656) + sSQLstring
            End If

            DatabaseModule.BindLookupControl(sSQLstring, cboFloorName, False, True)
            ' Setting index 0 can raise cboFloorName_SelectedIndexChanged, which reloads units
            ' once the form has finished loading.
            cboFloorName.SelectedIndex = 0

        Catch ex As Exception
            AppState.HandleError(intModuleName & ResourceStrings.StringTable.GetString2(136660), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns when either the building or the floor value is negative. A positive building value
    ''' and a floor index above 0 each add a filter; the floor is matched by its displayed text, not
    ''' its value.
    ''' </summary>
    Private Sub DisplayUnitType()
        Dim sSQLstring As String = ""
        Try

            If cboBuildingName.SelectedValue < 0 Or cboFloorName.SelectedValue < 0 Then
                Exit Sub
            End If

            sSQLstring = ResourceStrings.StringTable.GetString2(136664)

            If cboBuildingName.SelectedValue > 0 Then
                sSQLstring = sSQLstring + ResourceStrings.StringTable.GetString2(136668) & cboBuildingName.SelectedValue & ResourceStrings.StringTable.GetString2(136672)
            End If

            If cboFloorName.SelectedIndex > 0 Then
                sSQLstring = sSQLstring + ResourceStrings.StringTable.GetString2(136676) + cboFloorName.Text + ResourceStrings.StringTable.GetString2(136680)
            End If

            sSQLstring = ResourceStrings.StringTable.GetString2(136684) + sSQLstring
            sSQLstring = sSQLstring + ResourceStrings.StringTable.GetString2(136688)

            DatabaseModule.BindLookupControl(sSQLstring, cboUnitType, False, False)
            If cboUnitType.Items.Count > 0 Then cboUnitType.SelectedIndex = 0
        Catch ex As Exception
            AppState.HandleError(intModuleName & ResourceStrings.StringTable.GetString2(136692), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Same guard and filters as DisplayUnitType, plus the unit type value when it is positive. In
    ''' print preview an extra block repeats the building and unit type filters inside further
    ''' resource fragments.
    ''' </summary>
    Private Sub DisplayUnit()
        Dim sSQLstring As String = ""
        Try

            If cboBuildingName.SelectedValue < 0 Or cboFloorName.SelectedValue < 0 Or cboUnitType.SelectedValue < 0 Then
                Exit Sub
            End If

            sSQLstring = ResourceStrings.StringTable.GetString2(136696)

            If cboBuildingName.SelectedValue > 0 Then
                sSQLstring = sSQLstring + ResourceStrings.StringTable.GetString2(136700) & cboBuildingName.SelectedValue & ResourceStrings.StringTable.GetString2(136704)
            End If

            If cboFloorName.SelectedIndex > 0 Then
                sSQLstring = sSQLstring + ResourceStrings.StringTable.GetString2(136708) + cboFloorName.Text + ResourceStrings.StringTable.GetString2(136712)
            End If

            If cboUnitType.SelectedValue > 0 Then
                sSQLstring = sSQLstring + ResourceStrings.StringTable.GetString2(136716) & cboUnitType.SelectedValue & ResourceStrings.StringTable.GetString2(136720)
            End If

            If AppState.IsPrintPreview Then
                sSQLstring = sSQLstring + ResourceStrings.StringTable.GetString2(136724)
                If cboBuildingName.SelectedValue > 0 Then
                    sSQLstring = sSQLstring + ResourceStrings.StringTable.GetString2(136728) & cboBuildingName.SelectedValue & ResourceStrings.StringTable.GetString2(136732)
                End If
                If cboUnitType.SelectedValue > 0 Then
                    sSQLstring = sSQLstring + ResourceStrings.StringTable.GetString2(136736) & cboUnitType.SelectedValue & ResourceStrings.StringTable.GetString2(136740)
                End If
            End If

            sSQLstring = sSQLstring + ResourceStrings.StringTable.GetString2(136744)

            DatabaseModule.BindLookupControl(sSQLstring, cboUnit, False, True)
            cboUnit.SelectedIndex = 0

        Catch ex As Exception
            AppState.HandleError(intModuleName & ResourceStrings.StringTable.GetString2(136748), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' A building change reloads floors and unit types. Units reload through the floor combo's own
    ''' event when DisplayFloorName changes its index.
    ''' </summary>
    Private Sub cboBuildingName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBuildingName.SelectedIndexChanged
        Try
            If blnFormFullyLoaded = False Then
                Exit Sub
            End If
            DisplayFloorName()
            DisplayUnitType()
        Catch ex As Exception
            AppState.HandleError(intModuleName & ResourceStrings.StringTable.GetString2(136752), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' A floor change reloads the unit list, which depends on the building, floor and unit type.
    ''' </summary>
    Private Sub cboFloorName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFloorName.SelectedIndexChanged
        Try
            If blnFormFullyLoaded = False Then
                Exit Sub
            End If
            DisplayUnit()

        Catch ex As Exception
            AppState.HandleError(intModuleName & ResourceStrings.StringTable.GetString2(136756), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' A unit type change reloads the unit list only.
    ''' </summary>
    Private Sub cboUnitType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboUnitType.SelectedIndexChanged
        Try
            If blnFormFullyLoaded = False Then
                Exit Sub
            End If
            DisplayUnit()
        Catch ex As Exception
            AppState.HandleError(intModuleName & ResourceStrings.StringTable.GetString2(136760), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sets code 4 for rows with a booking ID and 8 otherwise. It pushes the selection to the tape
    ''' chart and sets DeleteReservation, late bound, on whichever control raised the click. It then
    ''' runs ApplyFloorSelection only when the existence query for intResID or intBookID returns
    ''' rows, and refills the grid either way.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If dgReservation.SelectedRows.Count = 0 Then Exit Sub

        Try
            If intSelstatus = 2 Then
                AppState.ActiveRequestCount = 4
            Else
                AppState.ActiveRequestCount = 8
            End If
            FillSelectedReservationAndBookingInformation()
            sender.DeleteReservation = glBookID

            If AppState.ActiveRequestCount = 4 Then

                If DatabaseModule.QueryHasRows(ResourceStrings.StringTable.GetString2(136768) & intResID & ResourceStrings.StringTable.GetString2(136772)) Then
                    My.Forms.TapeChartForm.ApplyFloorSelection(sender, e)
                Else
                    zaldetiaMsgBox.Show("There is no reservation exist for the selected registration." & vbCrLf & "Please Select the reservation which you want to delete.", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            Else
                If DatabaseModule.QueryHasRows(ResourceStrings.StringTable.GetString2(136780) & intBookID & ResourceStrings.StringTable.GetString2(136784)) Then
                    My.Forms.TapeChartForm.ApplyFloorSelection(sender, e)
                Else
                    zaldetiaMsgBox.Show(MessageCatalog.GetText(396, "There is no booking exist for the selected registration."), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If

            FillReservationGrid()

        Catch ex As Exception
            AppState.HandleError(intModuleName & ResourceStrings.StringTable.GetString2(136792), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' A positive folio ID in the hidden ColResUnitTypeID cell first offers to open that folio. Yes
    ''' opens FolioForm modally, drops its default instance, refills, reselects by row position and
    ''' stops. No falls through to the normal edit, which uses code 3 for booking-ID rows and 7
    ''' otherwise.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click

        If dgReservation.SelectedRows.Count = 0 Then Exit Sub

        Try
            Dim iRowIndex As Integer

            iRowIndex = dgReservation.SelectedRows(0).Index
            If Not (IsDBNull(dgReservation.SelectedRows(0).Cells(ColResUnitTypeID).Value)) Then
                If dgReservation.SelectedRows(0).Cells(ColResUnitTypeID).Value > 0 Then


                    If zaldetiaMsgBox.Show("This Reservation's Folio is Still Open." + vbCrLf + "Do you want to open the Folio ?", AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                        My.Forms.FolioForm.OpenFolio(CInt(dgReservation.SelectedRows(0).Cells(ColResUnitTypeID).Value))
                        My.Forms.FolioForm.ShowDialog()
                        My.Forms.FolioForm = Nothing
                        FillReservationGrid()
                        SalesHelpers.SelectRowAndCell(dgReservation, iRowIndex)
                        UpdateSelectionState()
                        Exit Sub
                    End If
                End If
            End If

            ' ReservationForm receives this form's current caption as its ConfirmationNo.
            My.Forms.ReservationForm.ConfirmationNo = Me.Text
            If intSelstatus = 2 Then
                AppState.ActiveRequestCount = 3
            Else
                AppState.ActiveRequestCount = 7
            End If

            FillSelectedReservationAndBookingInformation()

            ' Sets a property, named by a resource string, on the sender through late binding. The
            ' value is glBookID when positive, otherwise -1, before the tape chart acts.
            If glBookID > 0 Then
                CallByName(sender, ResourceStrings.StringTable.GetString2(136800), CallType.Let, glBookID)
            Else
                CallByName(sender, ResourceStrings.StringTable.GetString2(136804), CallType.Let, -1)
            End If

            My.Forms.TapeChartForm.ApplyFloorSelection(sender, e)

            FillReservationGrid()
            ' After the refill the same row index is selected again. The row is found by position,
            ' not by reservation ID.
            SalesHelpers.SelectRowAndCell(dgReservation, iRowIndex)
            UpdateSelectionState()

        Catch ex As Exception
            AppState.HandleError(intModuleName & ResourceStrings.StringTable.GetString2(136808), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Decodes the first selected row into the ID fields and TapeChartForm state. The ID not
    ''' carried by the row is set to -1, and intUnitID starts at -1. A string result of Mid is
    ''' converted implicitly to Integer, so a non-numeric remainder throws and is reported by
    ''' HandleError.
    ''' </summary>
    Private Sub FillSelectedReservationAndBookingInformation()

        If dgReservation.SelectedRows.Count = 0 Then Exit Sub

        Try
            intUnitID = -1

            If dgReservation.SelectedRows(0).Cells(ColBookingID).Value.Equals(DBNull.Value) Then

                intResID = -1
                glBookID = -1

                ' The text before the number is three characters when ResAC is True and two
                ' otherwise. Example: "ABC42" with ResAC True gives Mid(…, 4) = "42", so intBookID
                ' = 42.
                If dgReservation.SelectedRows(0).Cells(ColResAC).Value = True Then
                    intBookID = Mid(dgReservation.SelectedRows(0).Cells(ColRegistrationNo).Value.ToString, 4)
                Else
                    intBookID = Mid(dgReservation.SelectedRows(0).Cells(ColRegistrationNo).Value.ToString, 3)
                End If

                ' The tape chart's dirty flag follows whether the hidden BookUnitTypeID cell is
                ' positive.
                If dgReservation.SelectedRows(0).Cells(ColBookUnitTypeID).Value > 0 Then
                    My.Forms.TapeChartForm.SetIsDirty(True)
                Else
                    My.Forms.TapeChartForm.SetIsDirty(False)
                End If

                intRegis = dgReservation.SelectedRows(0).Cells(ColResFolioID).Value
            Else
                intBookID = -1

                If dgReservation.SelectedRows(0).Cells(ColResAC).Value = True Then
                    intResID = Mid(dgReservation.SelectedRows(0).Cells(ColBookingID).Value.ToString, 4)
                Else
                    intResID = Mid(dgReservation.SelectedRows(0).Cells(ColBookingID).Value.ToString, 3)
                End If

                If dgReservation.SelectedRows(0).Cells(ColBookUnitTypeID).Value > 0 Then
                    My.Forms.TapeChartForm.SetIsDirty(True)
                Else
                    My.Forms.TapeChartForm.SetIsDirty(False)
                End If


                glBookID = dgReservation.SelectedRows(0).Cells(ColBookFolioID).Value
                intUnitID = dgReservation.SelectedRows(0).Cells(ColUnitID).Value
            End If

            ' These TapeChartForm values are the ones FormClosed resets to 1 or -1. Column count
            ' receives intBookID, page size intResID, and timeout intUnitID.
            My.Forms.TapeChartForm.SetColumnCount(intBookID)
            My.Forms.TapeChartForm.SetPageSize(intResID)
            My.Forms.TapeChartForm.SetTimeoutSeconds(intUnitID)

            ' A positive intResID marks a booking-ID row (intSelstatus 2). That passes glBookID
            ' and sets the row count to 7. Otherwise intSelstatus becomes 3 and intRegis is
            ' passed.
            If intResID > 0 Then
                intSelstatus = 2
                My.Forms.TapeChartForm.SetMaxRetries(glBookID)
                My.Forms.TapeChartForm.SetRowCount(7)
            Else
                intSelstatus = 3
                My.Forms.TapeChartForm.SetMaxRetries(intRegis)
            End If

        Catch ex As Exception
            AppState.HandleError(intModuleName & ResourceStrings.StringTable.GetString2(136812), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Handles both cancel and activate, depending on the view. Booking-ID rows use codes 1 (Active
    ''' view) and 2 (Cancelled view). In the All view the row's ResAC flag picks ActivateBooking
    ''' when True and CancelBooking when False. Other rows use 5, 6 or ActivateRes/CancelRes in the
    ''' same way.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Dim objCheckIn As CheckInInfoLoader
        Dim strMessage As String = ""

        If dgReservation.SelectedRows.Count = 0 Then Exit Sub

        Try
            objCheckIn = New CheckInInfoLoader
            If intSelstatus = 2 Then
                If chkbtnActive.Checked Then
                    AppState.ActiveRequestCount = 1
                ElseIf chkbtnCancelled.Checked Then
                    AppState.ActiveRequestCount = 2
                ElseIf chkbtnAll.Checked Then
                    ' IIf evaluates both enum arguments and returns the one picked by ResAC,
                    ' converted to the Integer code.
                    AppState.ActiveRequestCount = IIf(dgReservation.SelectedRows(0).Cells(ColResAC).Value = True, genumResActiveCancel.ActivateBooking, genumResActiveCancel.CancelBooking)
                End If

                FillSelectedReservationAndBookingInformation()

                ' Checks that run before code 2 proceeds when row selection is enabled and
                ' multi-select is off. Any error details shown, a non-empty Reference or
                ' ExternalId, or any non-empty LastName, Email or City on the loader stops the
                ' action with a message.
                If AppState.ActiveRequestCount = 2 AndAlso (AppState.IsRowSelectEnabled And Not AppState.IsMultiSelect) Then
                    If AppState.IsLogEnabled AndAlso objCheckIn.TryShowErrorDetails(glBookID) Then
                        Exit Sub
                    End If

                    ' Loads availability for the booking, registration, unit and the row's
                    ' check-in and check-out dates. The results fill the loader properties tested
                    ' below.
                    objCheckIn.LoadUnitAvailability(glBookID, intRegis, CDate(dgReservation.SelectedRows(0).Cells(ColChkInDate).Value), CDate(dgReservation.SelectedRows(0).Cells(ColChkOutDate).Value), -1, intResID, -1, intUnitID, False, DateTime.MinValue, DateTime.MinValue, False, True, "")

                    If objCheckIn.Reference <> "" Then
                        ' Reference is formatted as a date inside the message text.
                        zaldetiaMsgBox.Show(AppState.AppName & ResourceStrings.StringTable.GetString2(136816) & AppState.AppName & ResourceStrings.StringTable.GetString2(136820) & DateFormatting.FormatDate(objCheckIn.Reference, True, True, True) & ResourceStrings.StringTable.GetString2(136824), AppState.AppTitle, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If

                    If objCheckIn.ExternalId <> "" Then
                        zaldetiaMsgBox.Show(AppState.PrinterQueue & ResourceStrings.StringTable.GetString2(136828) & AppState.PrinterQueue & ResourceStrings.StringTable.GetString2(136832) & DateFormatting.FormatDate(objCheckIn.ExternalId, True, True, True) & ResourceStrings.StringTable.GetString2(136836), AppState.AppTitle, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If

                    If Not (objCheckIn.LastName = "") Or Not (objCheckIn.Email = "") Or Not (objCheckIn.City = "") Then
                        strMessage = MessageCatalog.GetText(397, ResourceStrings.StringTable.GetString2(136840)) & ResourceStrings.StringTable.GetString2(136844) & MessageCatalog.GetText(398, ResourceStrings.StringTable.GetString2(136848))
                        ' Replaces a resource-defined placeholder in the combined catalogue
                        ' message with AppState.AppName.
                        strMessage = Replace(strMessage, ResourceStrings.StringTable.GetString2(136852), AppState.AppName)
                        zaldetiaMsgBox.Show(strMessage, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                End If

                ' Only booking-ID rows that pass the checks reach here. The booking ID is set on
                ' the sender by late binding, and ReservationForm gets intResID and the value 7.
                CallByName(sender, ResourceStrings.StringTable.GetString2(136856), CallType.Let, glBookID)
                My.Forms.ReservationForm.SetInt3(intResID)
                My.Forms.ReservationForm.SetInt4(7)
            Else
                If chkbtnActive.Checked Then
                    AppState.ActiveRequestCount = 5
                ElseIf chkbtnCancelled.Checked Then
                    AppState.ActiveRequestCount = 6
                ElseIf chkbtnAll.Checked Then
                    AppState.ActiveRequestCount = IIf(dgReservation.SelectedRows(0).Cells(ColResAC).Value = True, genumResActiveCancel.ActivateRes, genumResActiveCancel.CancelRes)
                End If

                FillSelectedReservationAndBookingInformation()
            End If

            ' Both row kinds end here: the tape chart carries out the selected code, then the grid
            ' is refilled.
            My.Forms.TapeChartForm.ApplyFloorSelection(sender, e)
            FillReservationGrid()

        Catch ex As Exception
            AppState.HandleError(intModuleName & ResourceStrings.StringTable.GetString2(136860), ex.Message, "")
        Finally
            objCheckIn = Nothing
        End Try
    End Sub

    Private Sub dgReservation_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgReservation.CellClick
        Try
            ' A click on the header row (index -1) is ignored. SetModeContextMenu runs after
            ' UpdateSelectionState because it reads intSelstatus.
            If e.RowIndex = -1 Then Exit Sub
            SetToolstripMenuFormat()
            UpdateSelectionState()
            SetModeContextMenu()

        Catch ex As Exception
            AppState.HandleError(intModuleName & ResourceStrings.StringTable.GetString2(136864), ex.Message, "")
        End Try
    End Sub

    Private Sub dgReservation_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgReservation.CellDoubleClick
        If e.RowIndex = -1 Then Exit Sub
        ' The grid is passed as sender, so the late-bound property set in btnEdit_Click and
        ' ApplyFloorSelection receive the grid, not a button.
        btnEdit_Click(sender, e)
    End Sub
    ''' <summary>
    ''' Leaves intSelstatus unchanged when the grid is empty or nothing is selected.
    ''' </summary>
    Public Sub UpdateSelectionState()
        Try
            If dgReservation.Rows.Count > 0 Then
                If dgReservation.SelectedRows.Count = 0 Then Exit Sub
                If dgReservation.SelectedRows(0).Cells(ColBookingID).Value.Equals(DBNull.Value) Then
                    intSelstatus = 3
                Else
                    intSelstatus = 2
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(intModuleName & ResourceStrings.StringTable.GetString2(136868), ex.Message, "")
        End Try
    End Sub
    Private Sub SetToolstripMenuFormat()
        Try


            ' The cancel button caption and which of the cancel and activate menu items is visible
            ' follow the view. In the All view they follow the selected row's ResAC flag, where
            ' True offers "Change to Active".
            If chkbtnActive.Checked Then
                btnCancel.Text = MessageCatalog.GetText(399, "Change to Cancel")
                tsCancelRes.Visible = True
                tsActiveRes.Visible = False

            ElseIf chkbtnCancelled.Checked Then
                btnCancel.Text = MessageCatalog.GetText(400, "Change to Active")
                tsCancelRes.Visible = False
                tsActiveRes.Visible = True

            ElseIf (chkbtnAll.Checked) Then

                If dgReservation.Rows.Count > 0 And dgReservation.SelectedRows.Count > 0 Then

                    If dgReservation.SelectedRows(0).Cells(ColResAC).Value = True Then
                        btnCancel.Text = MessageCatalog.GetText(400, "Change to Active")
                        tsCancelRes.Visible = False
                        tsActiveRes.Visible = True
                    ElseIf dgReservation.SelectedRows(0).Cells(ColResAC).Value = False Then
                        btnCancel.Text = MessageCatalog.GetText(399, "Change to Cancel")
                        tsCancelRes.Visible = True
                        tsActiveRes.Visible = False
                    End If
                End If

            End If
            tsActiveRes.Enabled = btnCancel.Enabled

            ' Edit, copy, print, registration and mail need at least one row.
            btnEdit.Enabled = IIf(dgReservation.RowCount = 0, False, True)
            btnCopy.Enabled = btnEdit.Enabled
            btnPrint.Enabled = btnEdit.Enabled
            tsEditRes.Enabled = btnEdit.Enabled
            tsCopyRes.Enabled = btnCopy.Enabled

            tsDeleteRes.Enabled = btnDelete.Enabled
            tsRegistrationRes.Enabled = btnEdit.Enabled

            btnMailOption.Enabled = btnEdit.Enabled

            ' Delete and cancel also need the matching setting: ConfigValue30 for delete and
            ' ConfigValue31 for cancel.
            If dgReservation.RowCount > 0 Then

                If AppState.ConfigValue30 = 1 Then
                    btnDelete.Enabled = True
                Else
                    btnDelete.Enabled = False
                End If
                If AppState.ConfigValue31 = 1 Then
                    btnCancel.Enabled = True
                Else
                    btnCancel.Enabled = False
                End If
            Else
                btnDelete.Enabled = False
                btnCancel.Enabled = False
            End If

            tsDeleteRes.Enabled = btnDelete.Enabled

            tsCancelRes.Enabled = btnCancel.Enabled
            tsActiveRes.Enabled = btnCancel.Enabled

            ' The print button's final state depends only on ConfigValue87 and replaces the
            ' row-count rule set above.
            If AppState.ConfigValue87 = 1 Then
                btnPrint.Enabled = True
            Else
                btnPrint.Enabled = False
            End If

            ' The send-cancellation item is shown only when the selected row's ResAC flag is True.
            If dgReservation.SelectedRows.Count > 0 Then
                If CBool(dgReservation.SelectedRows(0).Cells(ColResAC).Value) Then
                    tsSendCancellation.Visible = True
                Else
                    tsSendCancellation.Visible = False
                End If
            Else
                tsSendCancellation.Visible = False
            End If

        Catch ex As Exception
            AppState.HandleError(intModuleName & ResourceStrings.StringTable.GetString2(136888), ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Copy uses code 9 for booking-ID rows and 10 otherwise. For booking-ID rows a fresh GUID tags
    ''' the room-record save, HasRecords checks for records under that GUID, and SendStatusRequest
    ''' follows. If records exist, a message is shown and the copy stops. Otherwise it follows the
    ''' same late-bound set, ApplyFloorSelection and reselect-by-position path as edit.
    ''' </summary>
    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        Dim blnResBooksuccess As Boolean = False
        Dim rowid As Integer
        Dim checkInLoader As New CheckInInfoLoader
        Dim strggGUID As String = ""
        rowid = 0
        Try
            If dgReservation.SelectedRows.Count = 0 Then Exit Sub
            rowid = dgReservation.SelectedRows(0).Index


            If intSelstatus = 2 Then

                AppState.ActiveRequestCount = 9

                Dim ggGUID As Guid = Guid.NewGuid()

                strggGUID = ggGUID.ToString

                checkInLoader.SortOrder = CInt(dgReservation.SelectedRows(0).Cells(ColBookFolioID).Value)
                checkInLoader.HoverIndex = CInt(dgReservation.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(136892)).Value)

                checkInLoader.SaveRoomRecord(CInt(dgReservation.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(136896)).Value), strggGUID, CStr(2), False, DateTime.MinValue, DateTime.MinValue, False, DateTime.MinValue, DateTime.MinValue, False)
                blnResBooksuccess = checkInLoader.HasRecords(strggGUID)
                checkInLoader.SendStatusRequest(strggGUID, False)

                If blnResBooksuccess Then
                    zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(136900), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

            Else
                AppState.ActiveRequestCount = 10

            End If

            FillSelectedReservationAndBookingInformation()

            If glBookID > 0 Then
                CallByName(sender, ResourceStrings.StringTable.GetString2(136904), CallType.Let, glBookID)
            Else
                CallByName(sender, ResourceStrings.StringTable.GetString2(136908), CallType.Let, -1)
            End If

            My.Forms.TapeChartForm.ApplyFloorSelection(sender, e)

            FillReservationGrid()
            SalesHelpers.SelectRowAndCell(dgReservation, rowid)

            Exit Sub
        Catch ex As Exception
            AppState.HandleError(intModuleName & ResourceStrings.StringTable.GetString2(136912), ex.Message, "")
        Finally
            checkInLoader = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Status 3 gets plain captions and status 2 gets "Booking" captions. Any other value, such as
    ''' the initial 0, leaves the captions unchanged.
    ''' </summary>
    Private Sub SetModeContextMenu()

        If intSelstatus = 3 Then
            tsActiveRes.Text = MessageCatalog.GetText(401, "Active")
            tsCancelRes.Text = MessageCatalog.GetText(402, "Cancel")
            tsCopyRes.Text = MessageCatalog.GetText(403, "Copy")
            tsDeleteRes.Text = MessageCatalog.GetText(404, "Delete")
            tsEditRes.Text = MessageCatalog.GetText(405, "Edit")
            tsRegistrationRes.Text = MessageCatalog.GetText(406, "Registration")

        ElseIf intSelstatus = 2 Then
            tsActiveRes.Text = MessageCatalog.GetText(407, "Booking Active")
            tsCancelRes.Text = MessageCatalog.GetText(408, "Booking Cancel")
            tsCopyRes.Text = MessageCatalog.GetText(409, "Booking Copy")
            tsDeleteRes.Text = MessageCatalog.GetText(410, "Booking Delete")
            tsEditRes.Text = MessageCatalog.GetText(411, "Booking Edit")
            tsRegistrationRes.Text = MessageCatalog.GetText(412, "Booking Registration")
        End If

    End Sub

    ''' <summary>
    ''' Runs when the view check button changes. It updates the ID field captions and refills the
    ''' grid. Selecting All turns no-show off, because the no-show clause is only built outside the
    ''' All view.
    ''' </summary>
    Private Sub LoadDefaultFieldFind(ByVal sender As Object, ByVal e As EventArgs) Handles chksetReservationType.CheckedButtonChanged
        If uResExtend Is Nothing = False Then
            If chkbtnActive.Checked = True Then
                bspecResID.Text = "Active Reservation ID"
                bspecBookingID.Text = "Active Booking ID"
            ElseIf chkbtnCancelled.Checked = True Then
                bspecResID.Text = "Cancel Reservation ID"
                bspecBookingID.Text = "Cancel Booking ID"
            ElseIf chkbtnAll.Checked = True Then
                Me.btnNoshow.Checked = False
                bspecResID.Text = "All Reservation ID"
                bspecBookingID.Text = "All Booking ID"
            Else
                bspecResID.Text = "Reservation ID"
                bspecBookingID.Text = "Booking ID"
            End If

            FillReservationGrid()
        End If
    End Sub

    ''' <summary>
    ''' Sets the default caption only when no custom title is configured. Placeholder words in the
    ''' unit labels are replaced with AppState.AppName.
    ''' </summary>
    Private Sub SetCaption()
        Try
            If Not AppState.HasCustomTitle Then
                Me.Text = MessageCatalog.GetText(413, "Reservation Manager [Default] ")
            End If
            lblUnitType.Text = Replace(lblUnitType.Text, "TYPE", AppState.AppName)
            lblUnit.Text = Replace(lblUnit.Text, "UNIT", AppState.AppName)
            lblFranchiseFolioNo.Text = AppState.ConfigCaption

        Catch ex As Exception
            AppState.HandleError(intModuleName & ResourceStrings.StringTable.GetString2(137008), ex.Message, "")
        End Try
    End Sub

    Private Sub dgReservation_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles dgReservation.ColumnHeaderMouseClick
        ' Reapplies the status colours after a header click.
        SetFieldColorGrid()
    End Sub

    ''' <summary>
    ''' The selected-row highlight uses the same status colour mapping as SetFieldColorGrid, so the
    ''' status colour stays visible while selected.
    ''' </summary>
    Private Sub dgReservation_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dgReservation.SelectionChanged
        Try
            If dgReservation.SelectedRows.Count = 0 Then Exit Sub
            If dgReservation.Item(ColResStatus, dgReservation.SelectedRows(0).Index).Value = 0 Then
                dgReservation.StateSelected.DataCell.Content.Color1 = Color.Red
            ElseIf dgReservation.Item(ColResStatus, dgReservation.SelectedRows(0).Index).Value = 1 Then
                dgReservation.StateSelected.DataCell.Content.Color1 = My.Forms.TapeChartForm.lblReserved.LinkColor
            ElseIf dgReservation.Item(ColResStatus, dgReservation.SelectedRows(0).Index).Value = 2 Then
                dgReservation.StateSelected.DataCell.Content.Color1 = Color.Black
            End If
        Catch ex As Exception
            AppState.HandleError(intModuleName & ResourceStrings.StringTable.GetString2(137012), ex.Message, "")

        End Try
    End Sub

    Private Sub chkbtnAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles chkbtnAll.Click


    End Sub

    ''' <summary>
    ''' On right-click over a row, that row is selected unless it is already the first selected row.
    ''' Menus are refreshed and cmsCheckIn is attached. Right-clicking outside any row detaches the
    ''' menu.
    ''' </summary>
    Private Sub dgReservation_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles dgReservation.MouseDown


        Dim locDataGridView As Object
        Dim locMyDataRow As Object

        locDataGridView = sender

        If e.Button = Windows.Forms.MouseButtons.Right Then

            locMyDataRow = locDataGridView.HitTest(e.X, e.Y)

            If locMyDataRow.RowIndex <> -1 Then

                If locDataGridView.SelectedRows.Count = 0 OrElse locDataGridView.SelectedRows(0).Index <> locMyDataRow.RowIndex Then
                    locDataGridView.Rows(locMyDataRow.RowIndex).Selected = True
                End If

                SetToolstripMenuFormat()
                UpdateSelectionState()
                SetModeContextMenu()

                locDataGridView.ContextMenuStrip = cmsCheckIn

            Else

                locDataGridView.ContextMenuStrip = Nothing

            End If

        End If

        locDataGridView = Nothing

    End Sub
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click

        Try

            ' Sends the current grid contents and the Cancelled-view flag to the report form, then
            ' drops its default instance.
            My.Forms.PrintReportForm.PrinterReports(dgReservation, chkbtnCancelled.Checked)
            My.Forms.PrintReportForm = Nothing

        Catch ex As Exception

            AppState.HandleError(intModuleName & ResourceStrings.StringTable.GetString2(137060), ex.Message, "")

        End Try

    End Sub

    Private Sub dgReservation_Sorted(ByVal sender As Object, ByVal e As EventArgs) Handles dgReservation.Sorted
        Try

            ' SortOrder counts None 0, Ascending 1, Descending 2, so subtracting 1 gives a
            ' ListSortDirection. Example: Descending 2 - 1 = 1 = ListSortDirection.Descending.
            Me.iSortOrder = CInt(dgReservation.SortOrder) - 1
            Me.iSortedcolumn = dgReservation.SortedColumn.Index

        Catch ex As Exception
            AppState.HandleError(intModuleName & ResourceStrings.StringTable.GetString2(137064), ex.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' After the modal unposted-booking dialog closes, the link's enabled state is recomputed from
    ''' a count query and the grid is refilled.
    ''' </summary>
    Private Sub btnLnkPostedBooking_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles lnkUnPostedBooking.LinkClicked

        My.Forms.UnpostedBookingForm.ShowDialog()
        My.Forms.UnpostedBookingForm = Nothing

        If DatabaseModule.QueryInt(ResourceStrings.StringTable.GetString2(137068), ResourceStrings.StringTable.GetString2(137072)) > 0 Then
            lnkUnPostedBooking.Enabled = True
        Else
            lnkUnPostedBooking.Enabled = False
        End If
        FillReservationGrid()
    End Sub

    Private Sub SendConfirmationLink(ByVal sender As Object, ByVal e As EventArgs) Handles tsSendConfirmation.Click
        SendConfirmationEmail(sender, e)
    End Sub

    ''' <summary>
    ''' Uses ReservationForm's default instance with arguments -1 and True. The folio-mail and
    ''' cancellation handlers below each create a new ReservationForm and pass 0, 1, 2 or 6 with
    ''' False. FillFolioMap runs first because it updates intResID or intBookID before SetInt3 and
    ''' SetInt5 read them.
    ''' </summary>
    Private Sub SendConfirmationEmail(ByVal sender As Object, ByVal e As EventArgs) Handles btnMailOption.Click
        Try

            If dgReservation.SelectedRows.Count = 0 Then Exit Sub

            With My.Forms.ReservationForm

                .FieldValues = New Dictionary(Of Integer, String)
                FillFolioMap(.FieldValues)
                .SetInt3(intResID)
                .SetInt5(intBookID)
                .SendReservationEmail(-1, True)
            End With

        Catch ex As Exception

            AppState.HandleError(intModuleName & ResourceStrings.StringTable.GetString2(137076), ex.Message, "")
        End Try

    End Sub

    Private Sub SendFollio(ByVal sender As Object, ByVal e As EventArgs) Handles tsMailFollio.Click
        Dim frmEmail As ReservationForm = Nothing
        Try
            frmEmail = New ReservationForm
            frmEmail.FieldValues = New Dictionary(Of Integer, String)
            FillFolioMap(frmEmail.FieldValues)
            frmEmail.SetInt3(intResID)
            frmEmail.SetInt5(intBookID)
            frmEmail.SendReservationEmail(0, False)
        Catch ex As Exception
            AppState.HandleError(intModuleName & ResourceStrings.StringTable.GetString2(137080), ex.Message, "")
        Finally
            If frmEmail IsNot Nothing Then
                frmEmail = Nothing
            End If
        End Try
    End Sub

    Private Sub SendFollio1(ByVal sender As Object, ByVal e As EventArgs) Handles tsMailFollio1.Click
        Dim frmEmail As ReservationForm = Nothing
        Try
            frmEmail = New ReservationForm
            frmEmail.FieldValues = New Dictionary(Of Integer, String)
            FillFolioMap(frmEmail.FieldValues)
            frmEmail.SetInt3(intResID)
            frmEmail.SetInt5(intBookID)
            frmEmail.SendReservationEmail(1, False)
        Catch ex As Exception
            AppState.HandleError(intModuleName & ResourceStrings.StringTable.GetString2(137084), ex.Message, "")
        Finally
            If frmEmail IsNot Nothing Then
                frmEmail = Nothing
            End If
        End Try
    End Sub

    Private Sub SendFollio2(ByVal sender As Object, ByVal e As EventArgs) Handles tsMailFollio2.Click
        Dim frmEmail As ReservationForm = Nothing
        Try
            frmEmail = New ReservationForm
            frmEmail.FieldValues = New Dictionary(Of Integer, String)
            FillFolioMap(frmEmail.FieldValues)
            frmEmail.SetInt3(intResID)
            frmEmail.SetInt5(intBookID)
            frmEmail.SendReservationEmail(2, False)
        Catch ex As Exception
            AppState.HandleError(intModuleName & ResourceStrings.StringTable.GetString2(137088), ex.Message, "")
        Finally
            If frmEmail IsNot Nothing Then
                frmEmail = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Fills the passed dictionary through CheckInInfoLoader. A row with a booking ID sets intResID
    ''' and uses LoadCheckInInfo2. Otherwise, when the named cell is non-empty, its text is split
    ''' and the second part becomes intBookID for LoadCheckInInfo3. Only one of the two IDs is
    ''' updated; the other keeps its earlier value, and a split with fewer than two parts throws and
    ''' is reported.
    ''' </summary>
    Public Sub FillFolioMap(ByRef dctInputAttachment As Dictionary(Of Integer, String))
        Try
            Dim oClsRes As New CheckInInfoLoader
            If dgReservation.SelectedRows.Count = 0 Then Exit Sub

            If Not IsDBNull(dgReservation.SelectedRows(0).Cells(ColBookingID).Value) Then
                intResID = Convert.ToInt32(dgReservation.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(137092)).Value)
                oClsRes.LoadCheckInInfo2(Convert.ToInt32(dgReservation.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(137096)).Value), dctInputAttachment)
            ElseIf dgReservation.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(137100)).Value <> "" Then
                Dim strParts() As String = Split(CStr(dgReservation.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(137104)).Value), ResourceStrings.StringTable.GetString2(137108))
                intBookID = Convert.ToInt32(strParts(1))
                oClsRes.LoadCheckInInfo3(Convert.ToInt32(strParts(1)), dctInputAttachment)
            End If

        Catch ex As Exception
            AppState.HandleError(intModuleName & ResourceStrings.StringTable.GetString2(137112), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Decodes the row's ID with the same prefix rule as
    ''' FillSelectedReservationAndBookingInformation, but without resetting the other ID to -1. It
    ''' then hands both IDs and AppState.PrinterQueue to SchedulerHost.RunExternalWithText.
    ''' </summary>
    Private Sub tsRegistrationRes_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsRegistrationRes.Click
        Try
            If dgReservation.SelectedRows(0).Cells(ColBookingID).Value.Equals(DBNull.Value) Then
                If dgReservation.SelectedRows(0).Cells(ColResAC).Value = True Then
                    intBookID = Mid(dgReservation.SelectedRows(0).Cells(ColRegistrationNo).Value.ToString, 4)
                Else
                    intBookID = Mid(dgReservation.SelectedRows(0).Cells(ColRegistrationNo).Value.ToString, 3)
                End If
            ElseIf dgReservation.SelectedRows(0).Cells(ColResAC).Value = True Then
                intResID = Mid(dgReservation.SelectedRows(0).Cells(ColBookingID).Value.ToString, 4)
            Else
                intResID = Mid(dgReservation.SelectedRows(0).Cells(ColBookingID).Value.ToString, 3)
            End If

            Dim objScheduler As New SchedulerHost
            objScheduler.RunExternalWithText(0, intResID, intBookID, AppState.PrinterQueue, False, False)
            objScheduler = Nothing
        Catch ex As Exception
            AppState.HandleError(intModuleName & ResourceStrings.StringTable.GetString2(137116), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Every mouse move over a data row runs a query for that reservation's notes. A tooltip is set
    ''' only when the notes are non-empty, so an earlier tooltip on the cell stays otherwise.
    ''' </summary>
    Private Sub dgReservation_CellMouseMove(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles dgReservation.CellMouseMove
        Dim notes As String
        Dim strQuery As String = String.Empty
        notes = String.Empty
        Try

            If e.RowIndex >= 0 Then

                strQuery = "Select ISNULL (RVNOTES,'') from ReservationMaster WHERE RESID  = " & Me.dgReservation.Item(ResourceStrings.StringTable.GetString2(137124), e.RowIndex).Value.ToString() & ""
                notes = DatabaseModule.QueryString(strQuery)
                If notes <> "" Then
                    dgReservation.Item(e.ColumnIndex, e.RowIndex).ToolTipText = "Note :" & notes
                End If

            End If

        Catch ex As Exception
            AppState.HandleError(intModuleName & ResourceStrings.StringTable.GetString2(137136), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' No-show cannot be used in the All view. Elsewhere it resets the status filter to all, then
    ''' updates the captions and refills the grid through LoadDefaultFieldFind.
    ''' </summary>
    Private Sub btnNoshow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNoshow.Click
        Try
            If chkbtnAll.Checked Then
                btnNoshow.Checked = False
            Else
                cboStatus.SelectedIndex = 0
                LoadDefaultFieldFind(sender, e)
            End If
        Catch ex As Exception
            AppState.HandleError(intModuleName & ResourceStrings.StringTable.GetString2(137140), ex.Message, "")
        End Try
    End Sub

    Private Sub tsSendCancellation_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsSendCancellation.Click
        Dim frmEmail As ReservationForm = Nothing
        Try
            frmEmail = New ReservationForm
            frmEmail.FieldValues = New Dictionary(Of Integer, String)
            FillFolioMap(frmEmail.FieldValues)
            frmEmail.SetInt3(intResID)
            frmEmail.SetInt5(intBookID)
            ' Passes 6 to SendReservationEmail. This item is visible only for rows whose ResAC
            ' flag is True.
            frmEmail.SendReservationEmail(6, False)
        Catch ex As Exception
            AppState.HandleError(intModuleName & ResourceStrings.StringTable.GetString2(137144), ex.Message, "")
        Finally
            If frmEmail IsNot Nothing Then
                frmEmail = Nothing
            End If
        End Try
    End Sub

End Class
