' Lists vehicle stock rows joined to their contract specs and contracts in the grid dglist,
' filtered by folio number and, when chkDate is ticked, by an invoice date range. Fill_Grid is the
' single loader: the form's load, Find, Delete and Update Unit Type all end by calling it. Column
' 0 of the grid is used as a tick-box column paired with the header box chkAll, and the two flags
' mblnCbChange and mblnLoadingData gate the grid and checkbox event handlers. Delete removes every
' ticked vehicle's id from four tables, and Update Unit Type opens UnitTypeForm for the selected
' row.
Option Strict Off
Option Explicit On

Imports ComponentFactory.Krypton.Toolkit
Imports ComponentFactory.Krypton.Navigator
Imports ComponentFactory.Krypton.Ribbon
Imports ComponentFactory.Krypton.Docking
Imports ComponentFactory.Krypton.Workspace
Public Class FranchiseFolioSearchForm
#Region "Private Variables"
    Private mstrModuleName As String = ""
    ''' <summary>
    ''' Set only while dgList_CellClick changes chkAll, so that chkAll_checkedchanged does not push
    ''' that change back onto every row.
    ''' </summary>
    Dim mblnCbChange As Boolean
    ''' <summary>
    ''' Nothing shown here sets this flag, so it keeps its default False; dgList_SelectionChanged
    ''' runs its body only when it is True.
    ''' </summary>
    Dim mblnLoadingData As Boolean
    ''' <summary>
    ''' Holds whatever value callers pass through SetSelectedIndex and read back with
    ''' GetSelectedIndex; it starts at -1.
    ''' </summary>
    Private mintModification As Integer = -1
#End Region
    Public Function GetSelectedIndex() As Integer
        Return mintModification
    End Function

    Public Sub SetSelectedIndex(ByVal value As Integer)
        mintModification = value
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

#Region "Procedures"

    Private Sub Fms_BulkUpdate_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            ' Reuses the icon of the tape chart form, which My.Forms creates on first access.
            Me.Icon = CType(My.Forms.TapeChartForm, Form).Icon

            Me.AllowFormChrome = AppState.allowFormChrome
            ' The label's design-time text carries an "@" placeholder that is filled with the
            ' application name.
            lblFranchiseFolioNo.Text = Replace(lblFranchiseFolioNo.Text, "@", AppState.AppName)

            ' An Indeterminate state matches neither branch and leaves the pickers as designed;
            ' chkDate_CheckedChanged applies the same rule later.
            If chkDate.CheckState = CheckState.Checked Then
                dtpFromDate.Enabled = True
                dtpToDate.Enabled = True
            ElseIf chkDate.CheckState = CheckState.Unchecked Then
                dtpFromDate.Enabled = False
                dtpToDate.Enabled = False
            End If

            ' Centres chkAll on the grid's header row: with the grid at Y=40 and a 30-pixel
            ' header, Top = 40 + 15 - 5 = 50. The division yields a Double that Option Strict Off
            ' converts to Integer implicitly.
            chkAll.Top = dglist.Location.Y + dglist.ColumnHeadersHeight / 2 - 5
            chkAll.Left = dglist.Location.X + 3
            ' On first load the folio box is normally empty, so no folio filter is added and every
            ' joined row is listed.
            Call Fill_Grid()
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".Frm_BulkUpdate_Load", ex.Message, "")
        Finally
        End Try
    End Sub


    Private Sub btnFind_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnFind.Click

        ' Find insists on a non-blank folio after trimming, unlike Fill_Grid, which only tests for
        ' an empty string.
        If Len(Trim(txtFranchaiseFolioNo.Text)) = 0 Then
            Call zaldetiaMsgBox.Show("Please enter the folio number.", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim dict As Dictionary(Of String, String)
        Dim s As String = ""

        Try

            dict = New Dictionary(Of String, String)
            ' Reloading clears all ticks, so chkAll is reset and repositioned to match the new
            ' grid.
            Call Fill_Grid()
            chkAll.Checked = False


            chkAll.Top = dglist.Location.Y + dglist.ColumnHeadersHeight / 2 - 5
            chkAll.Left = dglist.Location.X + 3
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".Fms_BulkUpdate_btnFindClick", ex.Message, "")
        Finally
            dict = Nothing
        End Try
    End Sub

    Private Sub Fill_Grid()
        Dim strSQL As String = ""
        Dim dict As Dictionary(Of String, String) = Nothing
        Dim intRow As Integer

        Try

            dict = New Dictionary(Of String, String)

            dict.Clear()

            ' The join links stock (a) to specs (v) by vehicle id and specs to contract (b) by
            ' contract code; extra filters are appended as further "and" clauses.
            strSQL = "Select a.HQ_FRAN_VEH_ID, a.HQ_FRAN_VEH_CON_folioNo, b.HQ_FRAN_VEH_CON_CUSTOMER_NAME, b.HQ_FRAN_VEH_CON_INVOICE_DATE, a.HQ_FRAN_atsm_license_plate_no, v.Engine,a.Engine_Serno, a.HQ_FRAN_atsm_engine_number, a.HQ_FRAN_vehicle_status, v.HQ_FRAN_VEH_CON_engine " & _
                "FROM HQ_FRAN_sales_model_stock a, hq_fran_vehicle_contract_specs v, HQ_FRAN_VEHICLE_CONTRACT b " & _
                " Where v.HQ_FRAN_VEH_CON_CODE = b.HQ_FRAN_VEH_CON_CODE and a.HQ_FRAN_VEH_ID = v.HQ_FRAN_VEH_CON_VEH_ID "

            If txtFranchaiseFolioNo.Text <> "" Then
                ' The folio value goes in as a parameter through dict rather than being pasted
                ' into the SQL text.
                strSQL = strSQL & " and a.HQ_FRAN_VEH_CON_folioNo = @FolioNo "
                dict.Add("@FolioNo", txtFranchaiseFolioNo.Text)
            End If

            If chkDate.Checked Then
                strSQL = strSQL & " and (b.HQ_FRAN_VEH_CON_invoice_date between @FromDate and @ToDate)"
                ' Both bounds pass through DateFormatting.FormatDate on the picker's string form;
                ' "between" includes both end dates.
                dict.Add("@FromDate", DateFormatting.FormatDate(CStr(dtpFromDate.Value), False, True, True))
                dict.Add("@ToDate", DateFormatting.FormatDate(CStr(dtpToDate.Value), False, True, True))
            End If

            ' The code below assumes the bound grid has a tick-box column at index 0, so the first
            ' selected column, the vehicle id, appears at index 1.
            Call DatabaseModule.BindGridWithParameters(strSQL, dglist, dict, True)

            ' Column 7 stays hidden because it holds the raw engine code that the loop below turns
            ' into a name in column 8.
            dglist.Columns(7).Visible = False
            dglist.Columns(8).Visible = True
            dglist.Columns(1).Visible = False
            dglist.Columns(10).Visible = False

            dglist.Columns(2).HeaderText = AppState.MessageTokenOne & " No."
            dglist.Columns(6).HeaderText = AppState.AppName & " No."

            dglist.Columns(3).HeaderText = "Cust. Name"
            dglist.Columns(4).HeaderText = "License No."
            dglist.Columns(5).HeaderText = "Engine No."

            dglist.Columns(8).HeaderText = "Engine Type"
            dglist.Columns(9).HeaderText = AppState.VehicleStatusCaption

            dglist.Columns(2).Width = 100
            dglist.Columns(4).Width = 100
            dglist.Columns(5).Width = 100


            dglist.Columns(3).Width = 90
            dglist.Columns(6).Width = 70

            ' For each row, the engine code in column 7 is compared against the CRSEngine
            ' enumeration values and the matching name is written into column 8. A code that
            ' matches none of them leaves column 8 with its bound value.
            For intRow = 0 To dglist.RowCount - 1
                If dglist.Item(7, intRow).Value = ELTETIX.Libraries.Enumerations.CRSEngine.Acura Then
                    dglist.Item(8, intRow).Value = "Acura"
                ElseIf dglist.Item(7, intRow).Value = ELTETIX.Libraries.Enumerations.CRSEngine.Aprilia Then
                    dglist.Item(8, intRow).Value = "Aprilia"
                ElseIf dglist.Item(7, intRow).Value = ELTETIX.Libraries.Enumerations.CRSEngine.Audi Then
                    dglist.Item(8, intRow).Value = "Audi"
                ElseIf dglist.Item(7, intRow).Value = ELTETIX.Libraries.Enumerations.CRSEngine.BMW Then
                    dglist.Item(8, intRow).Value = "BMW"

                ElseIf dglist.Item(7, intRow).Value = ELTETIX.Libraries.Enumerations.CRSEngine.Chrysler Then
                    dglist.Item(8, intRow).Value = "Chrysler"
                ElseIf dglist.Item(7, intRow).Value = ELTETIX.Libraries.Enumerations.CRSEngine.GM Then
                    dglist.Item(8, intRow).Value = "GM"
                ElseIf dglist.Item(7, intRow).Value = ELTETIX.Libraries.Enumerations.CRSEngine.SUZUKI Then
                    dglist.Item(8, intRow).Value = "Suzuki"
                ElseIf dglist.Item(7, intRow).Value = ELTETIX.Libraries.Enumerations.CRSEngine.Honda Then
                    dglist.Item(8, intRow).Value = "Honda"
                ElseIf dglist.Item(7, intRow).Value = ELTETIX.Libraries.Enumerations.CRSEngine.Volkswagen Then
                    dglist.Item(8, intRow).Value = "Volkswagen"
                ElseIf dglist.Item(7, intRow).Value = ELTETIX.Libraries.Enumerations.CRSEngine.Nissan Then
                    dglist.Item(8, intRow).Value = "Nissan"
                ElseIf dglist.Item(7, intRow).Value = ELTETIX.Libraries.Enumerations.CRSEngine.Toyota Then
                    dglist.Item(8, intRow).Value = "Toyota"
                End If
            Next

            ' Shows the row count, for example "12 Record(s)", in the header group's secondary
            ' heading.
            HeaderGroup.ValuesSecondary.Heading = CStr(dglist.RowCount) & " Record(s)"

            dglist.SelectionMode = DataGridViewSelectionMode.FullRowSelect

            ' Column 9 takes the width left over by the other columns, as worked out by
            ' SalesHelpers.CalculateGridRemainingWidth.
            dglist.Columns(9).Width = SalesHelpers.CalculateGridRemainingWidth(dglist, 9, 10)

            chkAll.Checked = False

            ' With no rows there is nothing for select-all to tick, so chkAll is disabled.
            If dglist.Rows.Count = 0 Then
                chkAll.Enabled = False
            Else
                chkAll.Enabled = True
            End If

        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".Fill_Grid", ex.Message, "")
        End Try
    End Sub

    Private Sub Fm_BulkUpdate_Hq_Frm_BulkUpdate_btnCloseClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
#End Region

    Private Sub chkDate_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDate.CheckedChanged
        Try
            If chkDate.CheckState = CheckState.Checked Then
                dtpFromDate.Enabled = True
                dtpToDate.Enabled = True
            ElseIf chkDate.CheckState = CheckState.Unchecked Then
                dtpFromDate.Enabled = False
                dtpToDate.Enabled = False
            End If
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".chkDate_CheckedChanged", ex.Message, "")
        End Try
    End Sub

    Private Sub dgList_CellClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.DataGridViewCellEventArgs) Handles dglist.CellClick
        Try
            ' A RowIndex of -1 is a header click and is ignored.
            If mblnLoadingData Or (eventArgs.RowIndex = -1) Then Exit Sub

            Select Case eventArgs.ColumnIndex
                Case 0
                    mblnCbChange = True
                    ' A True value is treated as the box being cleared by this click, so chkAll
                    ' goes off. Otherwise the clicked row is counted as newly ticked: with 5 rows
                    ' and 4 already ticked, 4 + 1 >= 5 turns chkAll on.
                    If dglist.Item(0, eventArgs.RowIndex).EditedFormattedValue = True Then
                        chkAll.Checked = False
                    Else
                        If SalesHelpers.CountCheckedRows(dglist) + 1 >= dglist.Rows.Count Then
                            chkAll.Checked = True
                        Else
                            chkAll.Checked = False
                        End If
                    End If
                    mblnCbChange = False
            End Select
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".dgList_CellClick", ex.Message, "")
        End Try
    End Sub

    Private Sub chkAll_checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAll.CheckedChanged
        Try
            ' Skips the mass update when the change came from dgList_CellClick rather than from
            ' the user.
            If mblnCbChange Then Exit Sub
            ' Applies chkAll's state to column 0 of every row.
            Call SalesHelpers.SetColumnChecked(dglist, chkAll.CheckState, 0)
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".chkAll_CheckedChanged", ex.Message, "")
        End Try
    End Sub

    Private Sub btnDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnDelete.Click
        Try
            Dim x As Integer, intVehID As Integer
            Dim strVehCondID As String = "", strVehID As String = ""

            ' Guards against an empty selection before the confirmation prompt is shown.
            If SalesHelpers.CountCheckedRows(dglist) = 0 Then
                Call zaldetiaMsgBox.Show("Please select at least one record from Contract Details.", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            If (zaldetiaMsgBox.Show("Do you want to delete the record(s)?", AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question)) = Windows.Forms.DialogResult.No Then Exit Sub

            For x = 0 To dglist.Rows.Count - 1
                ' Row ids come from column 1 and are converted with CInt, so a non-numeric value
                ' raises and lands in the Catch.
                If dglist.Item(0, x).Value = True Then
                    intVehID = CInt(dglist.Item(1, x).Value.ToString)
                    ' Dependent rows are removed by the same vehicle id in the order log, stock,
                    ' specs and VIN serials. Each statement runs on its own, so an exception part
                    ' way leaves the earlier deletes in place and skips the remaining rows.
                    DatabaseModule.ExecuteCommand("Delete From HQ_FRAN_STOCK_LI_LOG where HQ_FRAN_atsm_stock_cat_no = " & CStr(intVehID))
                    DatabaseModule.ExecuteCommand("Delete From HQ_FRAN_sales_model_stock where HQ_FRAN_VEH_ID = " & CStr(intVehID))
                    DatabaseModule.ExecuteCommand("Delete From hq_fran_vehicle_contract_specs where HQ_FRAN_VEH_CON_VEH_ID = " & CStr(intVehID))
                    DatabaseModule.ExecuteCommand("Delete From HQ_FRAN_Auto_Vin_Serials where HQ_FRAN_VEH_ID = " & CStr(intVehID))
                End If
            Next
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".btnDelete_Click", ex.Message, "")
        End Try
        ' Placed outside the Try so the grid reloads even after a failed delete.
        Call Fill_Grid()
    End Sub

    Private Sub dgList_SelectionChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles dglist.SelectionChanged
        ' Returns at once unless mblnLoadingData is True.
        If Not mblnLoadingData Then Exit Sub

        If AppState.IsNoneSelected Then
            Exit Sub
        End If

        Try
            ' The button is enabled only when column 6 of the first selected row is empty.
            If dglist.SelectedRows(0).Cells(6).Value = "" Then
                btnUpdateUnitType.Enabled = True
            Else
                btnUpdateUnitType.Enabled = False
            End If
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".dgList_SelectionChanged", ex.Message, "")
        End Try
    End Sub

    Private Sub btnUpdateUnitType_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnUpdateUnitType.Click
        Dim objHQFrmBulkUpdate As UnitTypeForm

        ' Without a selected row there is no id to pass to UnitTypeForm.
        If dglist.SelectedRows.Count = 0 Then Exit Sub

        Try
            objHQFrmBulkUpdate = New UnitTypeForm
            With objHQFrmBulkUpdate
                ' Passes the vehicle id from column 1 and the unit name from column 10 before
                ' opening the form modally.
                .SetUnitId(CInt(dglist.SelectedRows(0).Cells(1).Value))
                .SetUnitName(CStr(dglist.SelectedRows(0).Cells(10).Value))
                .ShowDialog()
            End With
            objHQFrmBulkUpdate = Nothing
            ' Runs after the modal dialog closes, so the grid shows any change made there.
            Call Fill_Grid()

        Catch ex As Exception
            AppState.HandleError(mstrModuleName & ".btnUpdateUnitType_Click", ex.Message, "")
        End Try
    End Sub

End Class
