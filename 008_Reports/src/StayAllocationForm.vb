' Lets the user review and change, row by row, the building, floor, unit type, unit and remark of
' a stay shown in the dgStay grid, then saves the allocation and can recalculate each night's
' default rate. The caller sets state through the Get/Set pairs and then calls ShowStayDialog.
' Load fills the four lookup combos in cascade and loads the rows through BookingGrid. Clicking a
' cell lays a hidden combo or text box over it, and the change handlers write the new choice back
' into that row through BookingGrid.UpdateRow. mb_New_Booking_Changes_Allowed_Now gates those
' handlers, so that refilling a combo from code does not write to the grid. btnOK checks and saves
' the rows; btnOkDefaultRate runs that save first and then re-prices every matched night.
Imports System.Data.SqlClient

Public Class StayAllocationForm

    ''' <summary>
    ''' Prefix of the source label passed to AppState.HandleError by every handler in this form.
    ''' </summary>
    Private ms_Form_Name As String = Resources2.StringTable.GetString2(188900)
    ''' <summary>
    ''' Does all loading, row updating, saving and total reading for the dgStay rows.
    ''' </summary>
    Private mu_Booking_Grid As New BookingGrid()
    Private ms_Stay_ID As String
    ''' <summary>
    ''' The Saved IDs come from the caller and preselect the combos during load. btnOK overwrites
    ''' them when it detects a unit change, so the caller can read the new unit back.
    ''' </summary>
    Dim mi_Saved_Unit_ID As Integer
    Dim mi_Saved_Unit_Type_ID As Integer
    ''' <summary>
    ''' Picks which group ID RefreshStaySummary passes to LoadRows (0, 1 and 4 use the building
    ''' group, 2 the floor group, 3 the unit-type group). It also decides which check and which edit
    ''' detection btnOK runs.
    ''' </summary>
    Dim mi_Booking_Mode As Integer
    Dim mdt_Check_In As Date
    Dim mdt_Check_Out As Date
    Dim mi_Group_Building_ID As Integer
    Dim mi_Group_Floor_ID As Integer
    Dim mi_Group_Unit_Type_ID As Integer
    ''' <summary>
    ''' Index of the grid row being edited. Every combo handler, txtRemark_Leave and UpdateRow act
    ''' on this row.
    ''' </summary>
    Dim mi_Selected_Row As Integer
    Dim mi_Selected_Row_Sel_Col As Integer
    ''' <summary>
    ''' Gate for the combo handlers and for the UpdateRow call at the end of
    ''' fill_Selected_Room_No_ComboBox. It is cleared around code-driven refills so that binding or
    ''' selecting items does not overwrite the row.
    ''' </summary>
    Dim mb_New_Booking_Changes_Allowed_Now As Boolean
    ''' <summary>
    ''' Becomes ShowStayDialog's return value. Only a completed save in btnOK_Click or
    ''' btnOkDefaultRate_Click sets it True.
    ''' </summary>
    Dim mb_LastRow_Found As Boolean
    Dim mb_Read_Only As Boolean
    Dim mb_By_Pass As Boolean
    Dim ms_Last_Date As String = ""
    Private mu_Check_In_Info As New CheckInInfoLoader()
    Dim mi_Saved_Building_ID As Integer
    Dim mi_Saved_Floor_ID As Integer
    Dim ms_Guest_Name As String = ""
    ''' <summary>
    ''' Records whether the grid held any rows when the last save finished; exposed as GetHasRows.
    ''' </summary>
    Dim mb_Row_Exist As Boolean = False
    ''' <summary>
    ''' Set by btnOK_Click when the unit it checks differs from the saved unit; exposed as
    ''' GetUnitChanged.
    ''' </summary>
    Dim mb_Edited As Boolean = False
    ''' <summary>
    ''' True only while cmsUnits_ItemClicked runs. cboUnit_SelectedIndexChanged uses it to pass
    ''' False as the last UpdateRow argument for changes made from the context menu.
    ''' </summary>
    Dim mb_Ask_For_Rate_Changes As Boolean = False
    Dim mi_Arrival_Flight_Selected As Integer = 0
    ''' <summary>
    ''' Holds the Tag of column 0 of the selected row, which the code parses as a date. When it is
    ''' non-empty, fill_Selected_Room_No_ComboBox narrows the unit list to that date.
    ''' </summary>
    Dim ms_Selected_Remark As String = ""
    ''' <summary>
    ''' True during Load so that each fill method selects the Saved ID instead of the working
    ''' selection.
    ''' </summary>
    Dim mb_Loading As Boolean = True
    ''' <summary>
    ''' The _New fields are the working selection for the selected row. CellClick copies them from
    ''' the row, the combos change them, and UpdateRow writes them back.
    ''' </summary>
    Dim mi_Selected_Building_ID_New As Integer = 0
    Dim mi_Selected_Floor_ID_New As Integer = 0
    Dim mi_Selected_Unit_Type_ID_New As Integer = 0
    Dim mi_Selected_Unit_ID_New As Integer = 0
    Dim ms_Selected_Building_Name_New As String = ""
    Dim ms_Selected_Floor_Name_New As String = ""
    Dim ms_Selected_Unit_Type_Name_New As String = ""
    Dim ms_Selected_Unit_Name_New As String = ""
    ''' <summary>
    ''' Set by a building change. It forces fill_Selected_Floor_ComboBox to cascade even when the
    ''' floor ID stays the same, and that method clears it.
    ''' </summary>
    Dim mb_Change_All_Existing_Rows_Rates_On_Unit_Qty_Change As Boolean = False
    ''' <summary>
    ''' Set by a unit-type or floor change. Either one makes fill_Selected_Room_No_ComboBox select
    ''' the first available unit, and that method clears both.
    ''' </summary>
    Dim mb_Change_All_Existing_Rows_Rates_On_Unit_Type_Change As Boolean = False
    Dim mb_Change_All_Existing_Rows_Rates_On_Floor_Change As Boolean = False
    ''' <summary>
    ''' The discount fields, the two dictionaries and mi_Extra_Charge are inputs for rate
    ''' calculation. btnOkDefaultRate passes them to GridBuilder, and calc_Default_Rate passes them
    ''' to SalesHelpers.ApplyRateAdjustments.
    ''' </summary>
    Dim mb_Discount_Enabled As Boolean = False
    Dim mb_Discount_Applied As Boolean = False
    Private md_Selected_Dictionary_Rate As Dictionary(Of Integer, Double)
    Private md_Selected_Dictionary_Currency As Dictionary(Of Integer, Integer)
    Dim mi_Extra_Charge As Integer
    Dim md_Base_Total As Double
    Dim md_Subtotal As Double

    ''' <summary>
    ''' Passed to BookingGrid.LoadTotals, together with md_Subtotal and md_Base_Total, at the end of
    ''' the default-rate save.
    ''' </summary>
    Public Total As Double = 0
    ''' <summary>
    ''' Becomes True only at the end of btnOkDefaultRate_Click. A plain btnOK save leaves it False.
    ''' </summary>
    Public DialogAccepted As Boolean = False

    ''' <summary>
    ''' Rebuilt and passed to LoadRows by every non-read-only RefreshStaySummary, keyed by each
    ''' row's column-0 Tag. btnOkDefaultRate compares each row's current unit type against it, so
    ''' every row's Tag must be a key, or the lookup throws and HandleError reports it.
    ''' </summary>
    Private mdic_Unit_Type_By_Date As Dictionary(Of String, Integer)

    ''' <summary>
    ''' The Get/Set pairs below expose the form's fields to the caller. Load and RefreshStaySummary
    ''' read them, so they must be set before ShowStayDialog.
    ''' </summary>
    Public Function GetBookingMode() As Integer
        Return mi_Booking_Mode
    End Function
    Public Sub SetBookingMode(ByVal value As Integer)
        mi_Booking_Mode = value
    End Sub
    Public Function GetGroupBuildingId() As Integer
        Return mi_Group_Building_ID
    End Function
    Public Sub SetGroupBuildingId(ByVal value As Integer)
        mi_Group_Building_ID = value
    End Sub
    Public Function GetGroupFloorId() As Integer
        Return mi_Group_Floor_ID
    End Function
    Public Sub SetGroupFloorId(ByVal value As Integer)
        mi_Group_Floor_ID = value
    End Sub
    Public Function GetGroupUnitTypeId() As Integer
        Return mi_Group_Unit_Type_ID
    End Function
    Public Sub SetGroupUnitTypeId(ByVal value As Integer)
        mi_Group_Unit_Type_ID = value
    End Sub
    Public Function GetSavedUnitId() As Integer
        Return mi_Saved_Unit_ID
    End Function
    Public Sub SetSavedUnitId(ByVal value As Integer)
        mi_Saved_Unit_ID = value
    End Sub
    Public Function GetSavedUnitTypeId() As Integer
        Return mi_Saved_Unit_Type_ID
    End Function
    Public Sub SetSavedUnitTypeId(ByVal value As Integer)
        mi_Saved_Unit_Type_ID = value
    End Sub
    Public Function GetSavedBuildingId() As Integer
        Return mi_Saved_Building_ID
    End Function
    Public Sub SetSavedBuildingId(ByVal value As Integer)
        mi_Saved_Building_ID = value
    End Sub
    Public Function GetSavedFloorId() As Integer
        Return mi_Saved_Floor_ID
    End Function
    Public Sub SetSavedFloorId(ByVal value As Integer)
        mi_Saved_Floor_ID = value
    End Sub
    Public Function GetGuestName() As String
        Return ms_Guest_Name
    End Function
    Public Sub SetGuestName(ByVal value As String)
        ms_Guest_Name = value
    End Sub
    Public Function GetCheckIn() As Date
        Return mdt_Check_In
    End Function
    Public Sub SetCheckIn(ByVal value As Date)
        mdt_Check_In = value
    End Sub
    Public Function GetCheckOut() As Date
        Return mdt_Check_Out
    End Function
    Public Sub SetCheckOut(ByVal value As Date)
        mdt_Check_Out = value
    End Sub
    Public Function GetStayId() As String
        Return ms_Stay_ID
    End Function
    Public Sub SetStayId(ByVal value As String)
        ms_Stay_ID = value
    End Sub
    Public Function GetIsReadOnly() As Boolean
        Return mb_Read_Only
    End Function
    Public Sub SetIsReadOnly(ByVal value As Boolean)
        mb_Read_Only = value
    End Sub
    Public Function GetHasRows() As Boolean
        Return mb_Row_Exist
    End Function
    Public Sub SetHasRows(ByVal value As Boolean)
        mb_Row_Exist = value
    End Sub
    Public Function GetUnitChanged() As Boolean
        Return mb_Edited
    End Function
    Public Sub SetUnitChanged(ByVal value As Boolean)
        mb_Edited = value
    End Sub
    Public Function GetDiscountEnabled() As Boolean
        Return mb_Discount_Enabled
    End Function
    Public Sub SetDiscountEnabled(ByVal value As Boolean)
        mb_Discount_Enabled = value
    End Sub
    ''' <summary>
    ''' Returns the dictionary object itself, so any change the caller makes to it is seen by later
    ''' rate calculation in this form.
    ''' </summary>
    Public Function GetRateByDay() As Dictionary(Of Integer, Double)
        Return md_Selected_Dictionary_Rate
    End Function
    Public Sub SetRateByDay(ByVal value As Dictionary(Of Integer, Double))
        md_Selected_Dictionary_Rate = value
    End Sub
    Public Function GetCountByDay() As Dictionary(Of Integer, Integer)
        Return md_Selected_Dictionary_Currency
    End Function
    Public Sub SetCountByDay(ByVal value As Dictionary(Of Integer, Integer))
        md_Selected_Dictionary_Currency = value
    End Sub
    Public Function GetDiscountApplied() As Boolean
        Return mb_Discount_Applied
    End Function
    Public Sub SetDiscountApplied(ByVal value As Boolean)
        mb_Discount_Applied = value
    End Sub
    Public Function GetExtraCharge() As Integer
        Return mi_Extra_Charge
    End Function
    Public Sub SetExtraCharge(ByVal value As Integer)
        mi_Extra_Charge = value
    End Sub
    Public Function GetBaseTotal() As Double
        Return md_Base_Total
    End Function
    Public Sub SetBaseTotal(ByVal value As Double)
        md_Base_Total = value
    End Sub
    Public Function GetSubtotal() As Double
        Return md_Subtotal
    End Function
    Public Sub SetSubtotal(ByVal value As Double)
        md_Subtotal = value
    End Sub

    ''' <summary>
    ''' Shows the form modally and reports whether a save finished. Both flags are reset first, so a
    ''' result left over from an earlier showing cannot leak into this one. An exception returns
    ''' False.
    ''' </summary>
    Public Function ShowStayDialog() As Boolean
        Try
            mb_LastRow_Found = False
            DialogAccepted = False

            ' Blocks until the form closes; btnOK_Click and btnOkDefaultRate_Click call Me.Close
            ' after a successful save.
            ShowDialog()

            ShowStayDialog = mb_LastRow_Found

        Catch ex As Exception
            AppState.HandleError(ms_Form_Name + ".disp_Add_Room", ex.Message, "")
            ShowStayDialog = False
        End Try
    End Function

    Private Sub frmAddRoom_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' Keeps the form on top each time it is activated.
        Me.BringToFront()
    End Sub

    Private Sub frmAddRoom_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            AllowFormChrome = AppState.allowFormChrome
            ' The handlers stay disabled, and mb_Loading stays True, while the combos are bound.
            ' Otherwise binding would fire SelectedIndexChanged and write to the grid.
            mb_New_Booking_Changes_Allowed_Now = False
            mb_Loading = True

            Call loadGridStyle()

            ' Only a stored index greater than the row count is reset. An index equal to
            ' Rows.Count is kept.
            If mi_Selected_Row > dgStay.Rows.Count Then
                mi_Selected_Row = 0
            End If

            ' The unit name is looked up only for a positive saved unit; otherwise the group box
            ' description is blank.
            If mi_Saved_Unit_ID > 0 Then
                Dim ls_sql As String = Resources2.StringTable.GetString2(188908) & CStr(mi_Saved_Unit_ID)
                Dim ls_Unit_Name As String = DatabaseModule.QueryString(ls_sql)

                gbMain.ValuesPrimary.Description = AppState.AppName & Resources2.StringTable.GetString2(188912) & ls_Unit_Name
            Else
                gbMain.ValuesPrimary.Description = ""
            End If

            ' The order matters. Each fill sets the working ID that the next query filters on:
            ' building, then floor, then unit type, then unit.
            Call fill_Selected_Building_ComboBox()

            Call fill_Selected_Floor_ComboBox()

            Call fill_Selected_Unit_Type_ComboBox()

            Call fill_Selected_Room_No_ComboBox()

            ' Loads the rows. Its closing step also sets the handler gate True, so the assignment
            ' after it repeats that state.
            Call RefreshStaySummary()

            Me.Text = Resources2.StringTable.GetString2(188916) & AppState.AppName & Resources2.StringTable.GetString2(188920)
            mb_New_Booking_Changes_Allowed_Now = True

            mb_Loading = False

            ' The editors stay hidden until a cell click positions one of them over its cell.
            cboBuilding.Visible = False
            cboFloor.Visible = False
            cboUnitType.Visible = False
            cboUnit.Visible = False
            txtRemark.Visible = False
            ' With AppState.EditRateRight at 0, the default-rate save cannot be used.
            If AppState.EditRateRight = 0 Then
                btnOkDefaultRate.Enabled = False
            End If

        Catch ex As Exception
            AppState.HandleError(ms_Form_Name + ".frmAddRoom_Load", ex.Message, "")
        End Try
    End Sub

    Private Sub loadGridStyle()

    End Sub

    ''' <summary>
    ''' Binds the full building list. During load it also seeds mi_Selected_Building_ID_New from the
    ''' saved building, because the floor query that follows filters on it.
    ''' </summary>
    Private Sub fill_Selected_Building_ComboBox()
        Dim ls_sql As String = ""

        Try
            ls_sql = Resources2.StringTable.GetString2(188928)
            DatabaseModule.BindLookupControl(ls_sql, cboBuilding, False, False)

            If mb_Loading = True Then
                cboBuilding.SelectedValue = mi_Saved_Building_ID
                mi_Selected_Building_ID_New = mi_Saved_Building_ID
            End If
        Catch ex As Exception
            AppState.HandleError(ms_Form_Name + ".fill_Selected_Building_ComboBox", ex.Message, "")
        End Try
    End Sub

    Private Sub fill_Selected_Floor_ComboBox()
        ' The floor selected before rebinding. It is restored after binding and then compared, to
        ' decide whether the dependent combos must be refilled.
        Dim li_Temp_Selected_Floor_ID As Integer = 0
        Dim ls_sql As String = ""

        Try
            li_Temp_Selected_Floor_ID = mi_Selected_Floor_ID_New

            ' Floors are filtered by the working building ID, so that ID must be set before this
            ' is called.
            ls_sql = Resources2.StringTable.GetString2(188936) & CStr(mi_Selected_Building_ID_New) & Resources2.StringTable.GetString2(188940)

            ' VB's And evaluates both sides, so QueryInt runs even when IsPrintPreview is False.
            ' The extra clause is added, and the resource placeholder replaced by AppName, only
            ' when both are true and the query returns a nonzero value.
            If AppState.IsPrintPreview And DatabaseModule.QueryInt(Resources2.StringTable.GetString2(188944), Resources2.StringTable.GetString2(188948)) Then
                ls_sql += Resources2.StringTable.GetString2(188952)
                ls_sql = Replace(ls_sql, Resources2.StringTable.GetString2(188956), AppState.AppName)
            End If

            DatabaseModule.BindLookupControl(ls_sql, cboFloor, False, False)

            ' Select the first floor by default, then restore the previous floor when one was set.
            ' During load the saved floor wins over both.
            If cboFloor.Items.Count > 0 Then
                cboFloor.SelectedIndex = 0
            End If

            If li_Temp_Selected_Floor_ID > 0 Then
                cboFloor.SelectedValue = li_Temp_Selected_Floor_ID
            End If

            If mb_Loading = True Then
                cboFloor.SelectedValue = mi_Saved_Floor_ID
                mi_Selected_Floor_ID_New = mi_Saved_Floor_ID
            End If

            ' Refill the unit types and units only when the floor ended up different, or when a
            ' building change forced a refill. The flag is then cleared so the next refill is not
            ' forced.
            If li_Temp_Selected_Floor_ID <> cboFloor.SelectedValue Or mb_Change_All_Existing_Rows_Rates_On_Unit_Qty_Change Then

                mi_Selected_Floor_ID_New = CInt(cboFloor.SelectedValue)

                Call fill_Selected_Unit_Type_ComboBox()
                Call fill_Selected_Room_No_ComboBox()
                mb_Change_All_Existing_Rows_Rates_On_Unit_Qty_Change = False
            End If
        Catch ex As Exception
            AppState.HandleError(ms_Form_Name + ".fill_Selected_Building_ComboBox", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Rebinds the unit types for the working building and, when the floor combo holds a positive
    ''' value, for the working floor. The clause pair used depends on AppState.IsPrintPreview, and
    ''' print preview adds another clause when no floor is selected.
    ''' </summary>
    Private Sub fill_Selected_Unit_Type_ComboBox()
        Dim li_Temp_Selected_Unit_Type_ID As Integer = 0
        Dim ls_Temp_Selected_Unit_Type_Name As String = ""
        Dim ls_sql As String = ""

        Try
            ls_Temp_Selected_Unit_Type_Name = cboUnitType.Text
            li_Temp_Selected_Unit_Type_ID = CInt(cboUnitType.SelectedValue)

            ls_sql = Resources2.StringTable.GetString2(188964)
            ls_sql += Resources2.StringTable.GetString2(188968)
            ls_sql = ls_sql & Resources2.StringTable.GetString2(188972) & CStr(mi_Selected_Building_ID_New) & Resources2.StringTable.GetString2(188976)

            If AppState.IsPrintPreview Then
                If cboFloor.SelectedValue > 0 Then
                    ls_sql = ls_sql & Resources2.StringTable.GetString2(188980) & CStr(mi_Selected_Floor_ID_New) & Resources2.StringTable.GetString2(188984)
                Else
                    ls_sql += Resources2.StringTable.GetString2(188988)
                End If
            ElseIf cboFloor.SelectedValue > 0 Then
                ls_sql = ls_sql & Resources2.StringTable.GetString2(188992) & CStr(mi_Selected_Floor_ID_New) & Resources2.StringTable.GetString2(188996)
            End If

            ls_sql += Resources2.StringTable.GetString2(189000)
            Call DatabaseModule.BindLookupControl(ls_sql, cboUnitType, False, False)

            ' Restores the working unit type after rebinding. During load the saved type replaces
            ' it, and mi_Selected_Unit_Type_ID_New is seeded for the unit query.
            cboUnitType.SelectedValue = mi_Selected_Unit_Type_ID_New

            If mb_Loading = True Then
                cboUnitType.SelectedValue = mi_Saved_Unit_Type_ID
                mi_Selected_Unit_Type_ID_New = mi_Saved_Unit_Type_ID
            End If
        Catch ex As Exception
            AppState.HandleError(ms_Form_Name + ".fill_Selected_Unit_Type_ComboBox", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Rebinds the units for the working unit type, building and floor. When the row has a date, it
    ''' also narrows the list for that date and removes the units returned by
    ''' BookingGrid.BuildUnitList. Finally, if the gate is open, it writes the whole working
    ''' selection into the selected row.
    ''' </summary>
    Private Sub fill_Selected_Room_No_ComboBox()
        Dim li_Temp_Selected_Unit_No_ID As Integer = 0
        Dim ls_Excluded_Units As String = ""
        Dim ls_Temp_Selected_Unit_No_Name As String = ""
        Dim ls_sql As String = ""

        Try
            ls_sql = Resources2.StringTable.GetString2(189008) & CStr(mi_Selected_Unit_Type_ID_New) & Resources2.StringTable.GetString2(189012) & CStr(mi_Selected_Building_ID_New) & Resources2.StringTable.GetString2(189016) & CStr(mi_Selected_Floor_ID_New) & Resources2.StringTable.GetString2(189020)

            ' The date filter applies only when the selected row supplied a date Tag. At load
            ' ms_Selected_Remark is empty, so only the base filter is used.
            If ms_Selected_Remark <> "" Then
                ls_sql = ls_sql & Resources2.StringTable.GetString2(189024) & ms_Selected_Remark & Resources2.StringTable.GetString2(189028) & CStr(AppState.ReferenceDate) & Resources2.StringTable.GetString2(189032)
                ls_sql = ls_sql & Resources2.StringTable.GetString2(189036) & CStr(2) & Resources2.StringTable.GetString2(189040) & CStr(3) & Resources2.StringTable.GetString2(189044) & CStr(mi_Group_Building_ID) & Resources2.StringTable.GetString2(189048) & ms_Selected_Remark & Resources2.StringTable.GetString2(189052)
                ls_sql = ls_sql & Resources2.StringTable.GetString2(189056) & CStr(7) & Resources2.StringTable.GetString2(189060) & CStr(mi_Group_Floor_ID) & Resources2.StringTable.GetString2(189064) & ms_Selected_Remark & Resources2.StringTable.GetString2(189068)
                ls_sql = ls_sql & Resources2.StringTable.GetString2(189072) & CStr(6) & Resources2.StringTable.GetString2(189076) & ms_Selected_Remark & Resources2.StringTable.GetString2(189080)

                ' The exclusion window is one night: a row dated D checks D to D+1. It uses the in
                ' and out times currently on ReservationForm.
                ls_Excluded_Units = mu_Booking_Grid.BuildUnitList(mi_Selected_Unit_ID_New, mi_Selected_Unit_Type_ID_New, CDate(DateFormatting.FormatDate(ms_Selected_Remark, True, True, True)), CDate(DateFormatting.FormatDate(ms_Selected_Remark, True, True, True)).AddDays(1), mi_Group_Unit_Type_ID, mi_Group_Floor_ID, mi_Group_Building_ID, My.Forms.ReservationForm.dtpInTime.Value, My.Forms.ReservationForm.dtpOutTime.Value, ms_Stay_ID, ms_Selected_Remark, mb_Read_Only)

                ' An empty list adds no exclusion clause.
                If ls_Excluded_Units <> "" Then
                    ls_sql = ls_sql & Resources2.StringTable.GetString2(189084) & ls_Excluded_Units & Resources2.StringTable.GetString2(189088)
                End If
            End If

            ls_sql += Resources2.StringTable.GetString2(189092)

            DatabaseModule.BindLookupControl(ls_sql, cboUnit, False, False)

            ' During load the saved unit is selected. After a unit-type or floor change the first
            ' unit is taken, or 0 with an empty name when none fit, and both change flags are
            ' cleared.
            If mb_Loading = True Then
                cboUnit.SelectedValue = mi_Saved_Unit_ID
                mi_Selected_Unit_ID_New = mi_Saved_Unit_ID
            ElseIf mb_Change_All_Existing_Rows_Rates_On_Unit_Type_Change Or mb_Change_All_Existing_Rows_Rates_On_Floor_Change Then
                If cboUnit.Items.Count > 0 Then
                    cboUnit.SelectedIndex = 0
                    mi_Selected_Unit_ID_New = CInt(cboUnit.SelectedValue)
                    ms_Selected_Unit_Name_New = cboUnit.Text
                    mb_Change_All_Existing_Rows_Rates_On_Unit_Type_Change = False
                    mb_Change_All_Existing_Rows_Rates_On_Floor_Change = False
                Else
                    mi_Selected_Unit_ID_New = 0
                    ms_Selected_Unit_Name_New = ""
                    mb_Change_All_Existing_Rows_Rates_On_Unit_Type_Change = False
                    mb_Change_All_Existing_Rows_Rates_On_Floor_Change = False
                End If
            End If

            ' Callers that only want the list refreshed (CellClick on column 4, the right-click
            ' menu) clear the gate around this call, so the row is not rewritten here.
            If mb_New_Booking_Changes_Allowed_Now = True Then
                mu_Booking_Grid.UpdateRow(mi_Selected_Row, dgStay, mi_Selected_Building_ID_New, ms_Selected_Building_Name_New, mi_Selected_Floor_ID_New, ms_Selected_Floor_Name_New, mi_Selected_Unit_Type_ID_New, ms_Selected_Unit_Type_Name_New, mi_Selected_Unit_ID_New, ms_Selected_Unit_Name_New, txtRemark, mb_New_Booking_Changes_Allowed_Now, True)
            End If
        Catch ex As Exception
            AppState.HandleError(ms_Form_Name + ".fill_Selected_Room_No_ComboBox", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the grid rows for the stay and updates the heading with the row count. In read-only
    ''' mode the rows are not reloaded, but the heading is still updated.
    ''' </summary>
    Public Sub RefreshStaySummary()
        Dim li_Group_ID As Integer

        Try
            If Not mb_Read_Only Then
                ' A booking mode outside 0 to 4 leaves li_Group_ID at its default of 0.
                If mi_Booking_Mode = 1 Or mi_Booking_Mode = 0 Or mi_Booking_Mode = 4 Then
                    li_Group_ID = mi_Group_Building_ID
                ElseIf mi_Booking_Mode = 2 Then
                    li_Group_ID = mi_Group_Floor_ID
                ElseIf mi_Booking_Mode = 3 Then
                    li_Group_ID = mi_Group_Unit_Type_ID
                End If

                ' The dictionary is created fresh before each reload, so the unit types recorded
                ' at load time are the baseline that btnOkDefaultRate compares against.
                mdic_Unit_Type_By_Date = New Dictionary(Of String, Integer)
                mu_Booking_Grid.LoadRows(ms_Stay_ID, li_Group_ID, mdt_Check_In, mdt_Check_Out, False, dgStay, mi_Booking_Mode, False, mdic_Unit_Type_By_Date)
            End If

            gbMain.ValuesSecondary.Heading = CStr(dgStay.RowCount) & MessageCatalog.Translate(105, Resources2.StringTable.GetString2(189100))
            ' Leaves the combo handlers enabled after every refresh, including the one at load.
            mb_New_Booking_Changes_Allowed_Now = True
        Catch ex As Exception
            AppState.HandleError(ms_Form_Name + Resources2.StringTable.GetString2(189104), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Opens an in-place editor over the clicked cell. Columns 1 to 4 map to the building, floor,
    ''' unit type and unit combos, and column 6 to the remark box. Columns 7 to 10 hold the matching
    ''' IDs, and column 0's Tag holds the row date.
    ''' </summary>
    Private Sub dgStay_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgStay.CellClick
        Dim lo_Drawing_Rectangle As System.Drawing.Rectangle
        Dim lo_Drawing_Rectangle2 As System.Drawing.Rectangle
        Dim lo_Drawing_Rectangle3 As System.Drawing.Rectangle
        Dim lo_Drawing_Rectangle4 As System.Drawing.Rectangle
        Dim lo_Drawing_Rectangle5 As System.Drawing.Rectangle

        Try

            ' Hide every editor first so that at most one is visible, even when the click lands on
            ' a column with no editor.
            Me.cboBuilding.Visible = False
            Me.cboFloor.Visible = False
            Me.cboUnit.Visible = False
            Me.cboUnitType.Visible = False
            Me.txtRemark.Visible = False

            ' A header click (RowIndex -1) only hides the editors.
            If e.RowIndex = -1 Then
                Exit Sub
            End If

            mi_Selected_Row = dgStay.CurrentRow.Index
            mi_Selected_Row_Sel_Col = dgStay.CurrentCell.ColumnIndex

            ' The working fields must be loaded from the row before any fill runs, because the
            ' fill queries and UpdateRow use them.
            mi_Selected_Building_ID_New = CInt(dgStay.Rows(mi_Selected_Row).Cells(7).Value)
            mi_Selected_Floor_ID_New = CInt(dgStay.Rows(mi_Selected_Row).Cells(8).Value)
            mi_Selected_Unit_Type_ID_New = CInt(dgStay.Rows(mi_Selected_Row).Cells(9).Value)
            mi_Selected_Unit_ID_New = CInt(dgStay.Rows(mi_Selected_Row).Cells(10).Value)
            ms_Selected_Building_Name_New = CStr(dgStay.Rows(mi_Selected_Row).Cells(1).Value)
            ms_Selected_Floor_Name_New = CStr(dgStay.Rows(mi_Selected_Row).Cells(2).Value)
            ms_Selected_Unit_Type_Name_New = CStr(dgStay.Rows(mi_Selected_Row).Cells(3).Value)
            ms_Selected_Unit_Name_New = CStr(dgStay.Rows(mi_Selected_Row).Cells(4).Value)
            txtRemark.Text = CStr(dgStay.Rows(mi_Selected_Row).Cells(6).Value)
            ms_Selected_Remark = CStr(dgStay.Rows(mi_Selected_Row).Cells(0).Tag)

            ' Read-only stays can be selected but not edited.
            If Not mb_Read_Only Then
                ' Building editing also depends on AppState.Precision being above 1, and floor
                ' editing on AppState.GracePeriodDays being above 1.
                If dgStay.CurrentCell.ColumnIndex = 1 AndAlso AppState.Precision > 1 Then
                    lo_Drawing_Rectangle = Me.dgStay.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False)

                    ' The cell rectangle is relative to the grid, so the grid's Left and Top are
                    ' added to place the editor over the cell.
                    cboBuilding.Location = New Point(Me.dgStay.Left + lo_Drawing_Rectangle.X, Me.dgStay.Top + lo_Drawing_Rectangle.Y)

                    cboBuilding.Width = lo_Drawing_Rectangle.Width

                    cboBuilding.Visible = True
                    Call fill_Selected_Building_ComboBox()

                    cboBuilding.SelectedValue = mi_Selected_Building_ID_New
                End If

                If dgStay.CurrentCell.ColumnIndex = 2 AndAlso AppState.GracePeriodDays > 1 Then

                    lo_Drawing_Rectangle2 = Me.dgStay.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False)

                    cboFloor.Location = New Point(Me.dgStay.Left + lo_Drawing_Rectangle2.X, Me.dgStay.Top + lo_Drawing_Rectangle2.Y)

                    cboFloor.Width = lo_Drawing_Rectangle2.Width

                    cboFloor.Visible = True

                    Call fill_Selected_Floor_ComboBox()

                    cboFloor.SelectedValue = mi_Selected_Floor_ID_New

                End If

                If dgStay.CurrentCell.ColumnIndex = 3 Then

                    lo_Drawing_Rectangle3 = Me.dgStay.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False)

                    cboUnitType.Location = New Point(Me.dgStay.Left + lo_Drawing_Rectangle3.X, Me.dgStay.Top + lo_Drawing_Rectangle3.Y)

                    cboUnitType.Width = lo_Drawing_Rectangle3.Width

                    cboUnitType.Visible = True

                    Call fill_Selected_Unit_Type_ComboBox()

                    cboUnitType.SelectedValue = mi_Selected_Unit_Type_ID_New

                End If

                If dgStay.CurrentCell.ColumnIndex = 4 Then

                    lo_Drawing_Rectangle4 = Me.dgStay.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False)

                    cboUnit.Location = New Point(Me.dgStay.Left + lo_Drawing_Rectangle4.X, Me.dgStay.Top + lo_Drawing_Rectangle4.Y)

                    cboUnit.Width = lo_Drawing_Rectangle4.Width

                    cboUnit.Visible = True

                    ' The gate is closed so the refill, and setting SelectedValue, do not write
                    ' the row or run cboUnit_SelectedIndexChanged. It is reopened afterwards for
                    ' the user's own choice.
                    mb_New_Booking_Changes_Allowed_Now = False
                    Call fill_Selected_Room_No_ComboBox()

                    cboUnit.SelectedValue = mi_Selected_Unit_ID_New

                    mb_New_Booking_Changes_Allowed_Now = True

                End If

                If dgStay.CurrentCell.ColumnIndex = 6 Then

                    lo_Drawing_Rectangle5 = Me.dgStay.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False)

                    Me.txtRemark.Location = New Point(Me.dgStay.Left + lo_Drawing_Rectangle5.X, Me.dgStay.Top + lo_Drawing_Rectangle5.Y)

                    Me.txtRemark.Width = lo_Drawing_Rectangle5.Width

                    Me.txtRemark.Visible = True

                    ' The remark box takes focus so that leaving it later runs txtRemark_Leave,
                    ' which commits the text.
                    txtRemark.Focus()
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(ms_Form_Name + ".dgStay_CellClick", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Applies a unit-type choice to the working selection and refills the units. With the
    ''' type-change flag set, that refill picks the first unit of the new type and writes the row.
    ''' </summary>
    Private Sub cboUnitType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboUnitType.SelectedIndexChanged
        Try
            If mb_New_Booking_Changes_Allowed_Now = False Then
                Exit Sub
            End If

            ' Choosing the type the row already has does nothing.
            If dgStay.Rows(mi_Selected_Row).Cells(9).Value = cboUnitType.SelectedValue Then
                Exit Sub
            End If

            If Not AppState.LockUnitSelection Then
                ' The flag is set only for a real change of type, so a refill from a repeated
                ' selection keeps the current unit.
                If mi_Selected_Unit_Type_ID_New <> cboUnitType.SelectedValue Then
                    mb_Change_All_Existing_Rows_Rates_On_Unit_Type_Change = True
                End If

                mi_Selected_Unit_Type_ID_New = CInt(cboUnitType.SelectedValue)
                ms_Selected_Unit_Type_Name_New = cboUnitType.Text

                Call fill_Selected_Room_No_ComboBox()
            End If

            ' Setting SelectedIndex when nothing is selected can raise this event again.
            If IsNothing(cboUnitType.SelectedValue) Then
                cboUnitType.SelectedIndex = 0
            End If

            ' Reselects the edited cell after the combo change. The bound check keeps the index
            ' inside the current rows.
            If dgStay.RowCount > mi_Selected_Row Then
                dgStay.Rows(mi_Selected_Row).Cells(mi_Selected_Row_Sel_Col).Selected = True
            End If

        Catch ex As Exception
            AppState.HandleError(ms_Form_Name + ".cboUnitType_SelectedIndexChanged", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Applies a building choice and cascades to floors, unit types and units.
    ''' </summary>
    Private Sub cboBuilding_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboBuilding.SelectedIndexChanged

        Try
            If mb_New_Booking_Changes_Allowed_Now = False Then
                Exit Sub
            End If

            If AppState.LockUnitSelection Then
                Exit Sub
            End If

            If cboBuilding.Items.Count <= 0 Then
                Exit Sub
            End If

            If IsNothing(cboBuilding.SelectedValue) Then
                cboBuilding.SelectedIndex = 0
            End If

            ' This flag is raised before the row comparison below, so it can stay set even when
            ' the handler then exits. The next floor fill will then cascade.
            If mi_Selected_Building_ID_New <> cboBuilding.SelectedValue Then
                mb_Change_All_Existing_Rows_Rates_On_Unit_Qty_Change = True
            End If

            If dgStay.Rows(mi_Selected_Row).Cells(7).Value = cboBuilding.SelectedValue Then
                Exit Sub
            End If

            If Not AppState.LockUnitSelection Then
                mi_Selected_Building_ID_New = CInt(cboBuilding.SelectedValue)
                ms_Selected_Building_Name_New = cboBuilding.Text
            End If

            ' The floor refill runs only for a positive building ID.
            If Val(Me.cboBuilding.SelectedValue.ToString()) > 0 Then
                Call fill_Selected_Floor_ComboBox()
            End If

            If dgStay.RowCount > mi_Selected_Row Then
                dgStay.Rows(mi_Selected_Row).Cells(mi_Selected_Row_Sel_Col).Selected = True
            End If

        Catch ex As Exception
            AppState.HandleError(ms_Form_Name + ".cboBuilding_SelectedIndexChanged", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Applies a floor choice and refills the unit types and units for it. The floor-change flag
    ''' makes the unit refill take the first unit.
    ''' </summary>
    Private Sub cboFloor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboFloor.SelectedIndexChanged
        Try
            If mb_New_Booking_Changes_Allowed_Now = False Then
                Exit Sub
            End If

            If AppState.LockUnitSelection Then
                Exit Sub
            End If

            If dgStay.Rows(mi_Selected_Row).Cells(8).Value = cboFloor.SelectedValue Then
                Exit Sub
            End If

            If IsNothing(cboFloor.SelectedValue) Then
                cboFloor.SelectedIndex = 0
            End If

            If mi_Selected_Floor_ID_New <> cboFloor.SelectedValue Then
                mb_Change_All_Existing_Rows_Rates_On_Floor_Change = True
            End If

            If Not AppState.LockUnitSelection Then
                mi_Selected_Floor_ID_New = CInt(cboFloor.SelectedValue)
                ms_Selected_Floor_Name_New = cboFloor.Text
            End If

            If Val(cboFloor.SelectedValue.ToString()) > 0 Then

                mi_Selected_Floor_ID_New = CInt(cboFloor.SelectedValue)
                ms_Selected_Floor_Name_New = cboFloor.Text
                Call fill_Selected_Unit_Type_ComboBox()
                Call fill_Selected_Room_No_ComboBox()

            End If

            If dgStay.RowCount > mi_Selected_Row Then
                dgStay.Rows(mi_Selected_Row).Cells(mi_Selected_Row_Sel_Col).Selected = True
            End If

        Catch ex As Exception
            AppState.HandleError(ms_Form_Name + ".cboFloor_SelectedIndexChanged", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Commits a unit choice to the selected row and closes all editors.
    ''' </summary>
    Private Sub cboUnit_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboUnit.SelectedIndexChanged
        Try
            If mb_New_Booking_Changes_Allowed_Now = False Then
                Exit Sub
            End If

            ' Reselecting the unit the row already has does nothing.
            If dgStay.Rows(mi_Selected_Row).Cells(10).Value = cboUnit.SelectedValue Then
                Exit Sub
            End If

            mi_Selected_Unit_ID_New = CInt(cboUnit.SelectedValue)
            ms_Selected_Unit_Name_New = cboUnit.Text

            ' The last UpdateRow argument is False for changes coming from the right-click menu
            ' and True for picks made in the combo.
            If mb_Ask_For_Rate_Changes = True Then
                mu_Booking_Grid.UpdateRow(mi_Selected_Row, dgStay, mi_Selected_Building_ID_New, ms_Selected_Building_Name_New, mi_Selected_Floor_ID_New, ms_Selected_Floor_Name_New, mi_Selected_Unit_Type_ID_New, ms_Selected_Unit_Type_Name_New, mi_Selected_Unit_ID_New, ms_Selected_Unit_Name_New, txtRemark, True, False)
            Else
                mu_Booking_Grid.UpdateRow(mi_Selected_Row, dgStay, mi_Selected_Building_ID_New, ms_Selected_Building_Name_New, mi_Selected_Floor_ID_New, ms_Selected_Floor_Name_New, mi_Selected_Unit_Type_ID_New, ms_Selected_Unit_Type_Name_New, mi_Selected_Unit_ID_New, ms_Selected_Unit_Name_New, txtRemark, True, True)
            End If

            cboBuilding.Visible = False
            cboFloor.Visible = False
            cboUnit.Visible = False
            cboUnitType.Visible = False
            txtRemark.Visible = False

            If dgStay.RowCount > mi_Selected_Row Then
                dgStay.Rows(mi_Selected_Row).Cells(mi_Selected_Row_Sel_Col).Selected = True
            End If

        Catch ex As Exception
            AppState.HandleError(ms_Form_Name + ".cboUnit_SelectedIndexChanged", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Checks and saves the allocation. It blocks on any row without a unit, and on a non-empty
    ''' message from the check for booking modes 0, 1 and 2. It records whether the tracked unit
    ''' changed, persists the rows, then closes with mb_LastRow_Found True.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim lb_Empty_Unit_No_ID As Boolean
        Dim lo_Chart As BookingChart
        Dim lu_Check_In_Info As New CheckInInfoLoader
        lb_Empty_Unit_No_ID = False
        Dim ls_Return_Value As String
        Dim li_Unit_No_Changed As Integer = 0
        ls_Return_Value = ""

        Try

            ' Stops at the first row whose unit ID (column 10) is 0 and names that row's date in
            ' the message. Nothing is saved in that case.
            For li_Row As Integer = 0 To dgStay.Rows.Count - 1
                If dgStay.Rows(li_Row).Cells(10).Value = 0 Then
                    zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(189128) & AppState.AppName & Resources2.StringTable.GetString2(189132) & DateFormatting.FormatDate(CStr(dgStay.Rows(li_Row).Cells(0).Tag), True, True, True), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            Next

            ' Compares each row's unit with row 0's and stops at the first row that differs.
            For li_Row As Integer = 0 To dgStay.Rows.Count - 1
                If li_Row = 0 Then
                    li_Unit_No_Changed = CInt(dgStay.Rows(li_Row).Cells(10).Value)
                ElseIf li_Unit_No_Changed <> dgStay.Rows(li_Row).Cells(10).Value Then
                    lb_Empty_Unit_No_ID = True
                    Exit For
                End If
            Next

            mb_Edited = False

            lu_Check_In_Info.City = ""
            lu_Check_In_Info.LastName = ""

            ' Modes 0 and 1 check the rows against the building group; mode 2 checks them against
            ' the floor group. Modes 3 and 4 skip the check. Any non-empty message from
            ' BuildGridSummary aborts the save.
            If mi_Booking_Mode = 1 Or mi_Booking_Mode = 0 Then

                lu_Check_In_Info.CompanyId = mi_Group_Building_ID

                ls_Return_Value = Trim(lu_Check_In_Info.BuildGridSummary(dgStay))

                ls_Return_Value = Replace(ls_Return_Value, Resources2.StringTable.GetString2(189136), AppState.AppName)

                If ls_Return_Value <> "" Then
                    zaldetiaMsgBox.Show(ls_Return_Value, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            ElseIf mi_Booking_Mode = 2 Then

                lu_Check_In_Info.HoverIndex = mi_Group_Floor_ID

                ls_Return_Value = Trim(lu_Check_In_Info.BuildGridSummary(dgStay))

                If ls_Return_Value <> "" Then
                    zaldetiaMsgBox.Show(ls_Return_Value, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            End If

            ' Edit detection by mode. Mode 1 looks for the row dated AppState.ReferenceDate. Modes
            ' 0 and 2 look only at row 0, because they exit after the first row. Modes 3 and 4
            ' never set mb_Edited. For example, in mode 2 with saved unit 12 and row 0 on unit 15,
            ' mb_Edited becomes True and all four Saved IDs are taken from row 0.
            For li_Row As Integer = 0 To dgStay.Rows.Count - 1

                If mi_Booking_Mode = 1 Then
                    If CDate(DateFormatting.FormatDate(CStr(dgStay.Rows(li_Row).Cells(0).Tag), True, True, True)) = AppState.ReferenceDate.Date And mi_Saved_Unit_ID <> dgStay.Rows(li_Row).Cells(10).Value Then

                        mb_Edited = True
                        mi_Saved_Unit_ID = CInt(dgStay.Rows(li_Row).Cells(10).Value)
                        mi_Saved_Building_ID = CInt(dgStay.Rows(li_Row).Cells(7).Value)
                        mi_Saved_Floor_ID = CInt(dgStay.Rows(li_Row).Cells(8).Value)
                        mi_Saved_Unit_Type_ID = CInt(dgStay.Rows(li_Row).Cells(9).Value)
                        Exit For

                    End If

                ElseIf mi_Booking_Mode = 2 Then

                    If mi_Saved_Unit_ID <> dgStay.Rows(li_Row).Cells(10).Value And li_Row = 0 Then

                        mb_Edited = True
                        mi_Saved_Unit_ID = CInt(dgStay.Rows(li_Row).Cells(10).Value)
                        mi_Saved_Building_ID = CInt(dgStay.Rows(li_Row).Cells(7).Value)
                        mi_Saved_Floor_ID = CInt(dgStay.Rows(li_Row).Cells(8).Value)
                        mi_Saved_Unit_Type_ID = CInt(dgStay.Rows(li_Row).Cells(9).Value)

                    End If
                    Exit For

                ElseIf mi_Booking_Mode = 0 Then

                    If mi_Saved_Unit_ID <> dgStay.Rows(li_Row).Cells(10).Value And li_Row = 0 Then

                        mb_Edited = True
                        mi_Saved_Unit_ID = CInt(dgStay.Rows(li_Row).Cells(10).Value)
                        mi_Saved_Building_ID = CInt(dgStay.Rows(li_Row).Cells(7).Value)
                        mi_Saved_Floor_ID = CInt(dgStay.Rows(li_Row).Cells(8).Value)
                        mi_Saved_Unit_Type_ID = CInt(dgStay.Rows(li_Row).Cells(9).Value)

                    End If
                    Exit For

                End If
            Next

            ' These four calls run only after every check has passed. If one throws, the Catch
            ' reports the error, mb_LastRow_Found stays False and the form stays open.
            mu_Check_In_Info.SendStatusRequest(ms_Stay_ID, True)
            mu_Booking_Grid.SaveRows(GetGroupBuildingId(), GetGroupFloorId(), GetGroupUnitTypeId(), dgStay, mi_Booking_Mode, ms_Stay_ID)
            mu_Booking_Grid.DeleteRecords(ms_Stay_ID)
            mu_Check_In_Info.WriteOverlapEntries(ms_Stay_ID, mdt_Check_In, mdt_Check_Out, mdt_Check_In, mdt_Check_Out)

            If dgStay.Rows.Count > 0 Then
                mb_Row_Exist = True
            Else
                mb_Row_Exist = False
            End If

            ' Set only after a complete save, so ShowStayDialog returns True, and
            ' btnOkDefaultRate_Click continues only when that is the case.
            mb_LastRow_Found = True

            Me.Close()
        Catch ex As Exception
            AppState.HandleError(ms_Form_Name + ".btnOK_Click", ex.Message, "")
        Finally
            lu_Check_In_Info = Nothing
            lo_Chart = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' A right-button release over the date cell (column 0) opens a menu of other units in the stay
    ''' that have the same unit type, for exchanging this row's unit.
    ''' </summary>
    Private Sub dgStay_MouseUp(sender As Object, e As MouseEventArgs) Handles dgStay.MouseUp
        Dim ldic_Result_Set As Dictionary(Of Integer, String)
        Dim lo_Hit_Test_Info As System.Windows.Forms.DataGridView.HitTestInfo
        Dim lt_New_Menu_Item As ToolStripMenuItem
        Dim lo_Drawing_Rectangle As System.Drawing.Rectangle

        Try

            ' Only the left button is rejected here; the menu itself opens only for the right
            ' button.
            If e.Button = MouseButtons.Left Then Exit Sub

            If dgStay.CurrentCell.ColumnIndex = 0 Then
                ldic_Result_Set = New Dictionary(Of Integer, String)

                cmsUnits.Items.Clear()

                Call fill_Dictionary_Unit_No_ID(ldic_Result_Set, dgStay.CurrentRow.Index)

                ' With no other unit of the same type in the stay, no menu is built.
                If ldic_Result_Set.Count = 0 Then
                    Exit Sub
                End If

                ' Refreshes the unit list for the selected row with the gate closed, so the refill
                ' does not write the row.
                mb_New_Booking_Changes_Allowed_Now = False

                Call fill_Selected_Room_No_ComboBox()

                mb_New_Booking_Changes_Allowed_Now = True

                cboUnit.SelectedValue = mi_Selected_Unit_ID_New

                ' The first menu item is a disabled caption. Each later item carries a unit ID in
                ' Tag and the unit name as its text.
                lt_New_Menu_Item = New ToolStripMenuItem()

                cmsUnits.Items.Add(lt_New_Menu_Item)
                lt_New_Menu_Item.Enabled = False
                lt_New_Menu_Item.Tag = Resources2.StringTable.GetString2(189144)
                lt_New_Menu_Item.Text = "Exchange room to:"
                lt_New_Menu_Item.Font = New Font("Calibri", 9, FontStyle.Bold)

                For Each li_Key As Integer In ldic_Result_Set.Keys
                    lt_New_Menu_Item = New ToolStripMenuItem()

                    cmsUnits.Items.Add(lt_New_Menu_Item)

                    lt_New_Menu_Item.Tag = li_Key
                    lt_New_Menu_Item.Text = ldic_Result_Set(li_Key)
                Next

                lo_Drawing_Rectangle = Me.dgStay.GetCellDisplayRectangle(Me.dgStay.CurrentCell.ColumnIndex, Me.dgStay.CurrentCell.RowIndex, False)

                lo_Hit_Test_Info = Me.dgStay.HitTest(e.X, e.Y)

                ' The menu opens only when the pointer lies inside the current cell's rectangle.
                ' It appears at that cell's right edge.
                If e.Button = MouseButtons.Right And lo_Hit_Test_Info.Type = DataGridViewHitTestType.Cell And Me.dgStay.CurrentCell.ColumnIndex = 0 And e.X >= lo_Drawing_Rectangle.X And e.X <= (lo_Drawing_Rectangle.Width + lo_Drawing_Rectangle.X) And e.Y >= lo_Drawing_Rectangle.Y And e.Y <= (lo_Drawing_Rectangle.Height + lo_Drawing_Rectangle.Y) Then
                    Me.cmsUnits.Show(Me.dgStay, New Point(lo_Drawing_Rectangle.X + lo_Drawing_Rectangle.Width, lo_Drawing_Rectangle.Y))
                End If

            End If

        Catch ex As Exception
            AppState.HandleError(ms_Form_Name + ".dgStay_MouseUp", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Commits the edited remark to the selected row when the remark box loses focus, then clears
    ''' the box.
    ''' </summary>
    Private Sub txtRemark_Leave(sender As Object, e As EventArgs) Handles txtRemark.Leave

        Try
            ' Leaving without a change writes nothing.
            If Me.dgStay.Rows(mi_Selected_Row).Cells(6).Value = Me.txtRemark.Text Then
                Exit Sub
            End If

            ' A blank remark is not written while the handlers are gated.
            If Not mb_New_Booking_Changes_Allowed_Now And Trim(Me.txtRemark.Text) = "" Then
                Exit Sub
            End If

            mu_Booking_Grid.UpdateRow(mi_Selected_Row, dgStay, mi_Selected_Building_ID_New, ms_Selected_Building_Name_New, mi_Selected_Floor_ID_New, ms_Selected_Floor_Name_New, mi_Selected_Unit_Type_ID_New, ms_Selected_Unit_Type_Name_New, mi_Selected_Unit_ID_New, ms_Selected_Unit_Name_New, txtRemark, False, True)

            txtRemark.Text = ""

            If dgStay.RowCount > mi_Selected_Row Then
                dgStay.Rows(mi_Selected_Row).Cells(mi_Selected_Row_Sel_Col).Selected = True
            End If

        Catch ex As Exception
            AppState.HandleError(ms_Form_Name + ".txtRemark_Leave", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Applies a unit picked from the right-click menu to the selected row. Clicking the caption
    ''' item or the row's current unit changes nothing.
    ''' </summary>
    Private Sub cmsUnits_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles cmsUnits.ItemClicked
        Try
            If Me.dgStay.Rows(Me.dgStay.CurrentRow.Index).Cells(10).Value <> e.ClickedItem.Tag.ToString Then

                ' Marks the change as coming from the menu, for the duration of this call only.
                mb_Ask_For_Rate_Changes = True

                ' If the picked unit is already in the working selection, setting cboUnit would
                ' raise no change event, so the row is written directly. Otherwise setting
                ' SelectedValue runs cboUnit_SelectedIndexChanged, which sees the flag.
                If mi_Selected_Unit_ID_New = e.ClickedItem.Tag Then
                    mu_Booking_Grid.UpdateRow(mi_Selected_Row, dgStay, mi_Selected_Building_ID_New, ms_Selected_Building_Name_New, mi_Selected_Floor_ID_New, ms_Selected_Floor_Name_New, mi_Selected_Unit_Type_ID_New, ms_Selected_Unit_Type_Name_New, mi_Selected_Unit_ID_New, ms_Selected_Unit_Name_New, txtRemark, False, False)
                Else
                    cboUnit.SelectedValue = e.ClickedItem.Tag
                End If

                mb_Ask_For_Rate_Changes = False

            End If
        Catch ex As Exception
            AppState.HandleError(ms_Form_Name + ".cmsUnits_ItemClicked", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills the dictionary with unit ID to unit name for rows other than the given one whose unit
    ''' type (column 9) matches it and whose unit name (column 4) differs. A unit ID is added once,
    ''' with the name from its first row. For example, rows with units A, B, A, C and types T, T, T,
    ''' U, given row 0, yield only B.
    ''' </summary>
    Private Sub fill_Dictionary_Unit_No_ID(ByVal p_dic_Result_Set As Dictionary(Of Integer, String), ByVal p_mi_New_Selected_Row As Integer)
        Dim li_Row As Integer

        Try
            For li_Row = 0 To Me.dgStay.Rows.Count - 1
                If Not p_dic_Result_Set.ContainsKey(CInt(Me.dgStay.Rows(li_Row).Cells(10).Value)) And Not p_mi_New_Selected_Row = li_Row _
                And Me.dgStay.Rows(li_Row).Cells(4).Value <> Me.dgStay.Rows(p_mi_New_Selected_Row).Cells(4).Value _
                And Me.dgStay.Rows(li_Row).Cells(9).Value = Me.dgStay.Rows(p_mi_New_Selected_Row).Cells(9).Value Then
                    p_dic_Result_Set.Add(CInt(Me.dgStay.Rows(li_Row).Cells(10).Value), CStr(Me.dgStay.Rows(li_Row).Cells(4).Value))
                End If
            Next
        Catch ex As Exception
            AppState.HandleError(ms_Form_Name + ".fill_Dictionary_Unit_No_ID", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The editors are placed at the clicked cell's rectangle and do not follow the grid, so
    ''' scrolling hides them.
    ''' </summary>
    Private Sub dgStay_Scroll(sender As Object, e As ScrollEventArgs) Handles dgStay.Scroll

        Try

            Me.cboUnit.Visible = False
            Me.cboBuilding.Visible = False
            Me.cboFloor.Visible = False
            Me.cboUnitType.Visible = False
            Me.txtRemark.Visible = False
        Catch ex As Exception
            AppState.HandleError(ms_Form_Name + ".dgStay_Scroll", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Saves the allocation, then recalculates the default rate, tax and charge totals for each
    ''' night of the stay. It is disabled at load when AppState.EditRateRight is 0.
    ''' </summary>
    Private Sub btnOkDefaultRate_Click(sender As Object, e As EventArgs) Handles btnOkDefaultRate.Click
        Dim lb_Dialog_Result As Boolean
        Dim lo_Data_Adapter As SqlDataAdapter
        Dim lo_Data_Table As DataTable
        Dim lo_Data_Table_2 As DataTable
        Dim lu_Check_In_Info As CheckInInfoLoader = Nothing
        lo_Data_Table = Nothing
        lo_Data_Table_2 = Nothing
        lo_Data_Adapter = Nothing
        Dim ls_Changed_Dates As String
        Dim ls_Return_Value As String
        Dim ls_sql As String = ""
        lb_Dialog_Result = False
        Dim li_Unit_No_Changed As Integer = 0
        ls_Return_Value = ""
        ls_Changed_Dates = ""
        Dim li_Unit_Type_ID As Integer
        Dim ldouble_Tax_Rate, ldouble_Service_Charge, ldouble_Other_Charge, ldouble_Rate, ldouble_Tax_Amount, ldouble_Total_Including_Rate, ldouble_Total_Charges As Double
        Dim li_Rate_Type_ID, li_Room_Unit_Type_ID, li_Rate_ID As Integer
        Dim lu_Grid_Builder As GridBuilder

        Try
            ' Any answer other than Yes, including Cancel, leaves both result flags False and
            ' saves nothing.
            If zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(189176), AppState.AppTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation) <> System.Windows.Forms.DialogResult.Yes Then
                DialogAccepted = False
                mb_LastRow_Found = False
                Exit Sub
            End If

            ' The new rates are computed from the saved allocation, so the normal save runs first.
            ' If it was blocked or failed, mb_LastRow_Found is False and no rate is touched.
            btnOK_Click(sender, e)

            If Not mb_LastRow_Found Then
                Exit Sub
            End If

            ' Collects the dates of rows whose unit type differs from the type recorded when the
            ' rows were loaded. Dates whose recorded type is 0 or less are ignored. Each date is
            ' appended after a separator string from the resource table.
            For li_Row As Integer = 0 To dgStay.RowCount - 1
                li_Unit_Type_ID = mdic_Unit_Type_By_Date(CStr(dgStay.Rows(li_Row).Cells(0).Tag))
                If dgStay.Rows(li_Row).Cells(9).Value <> li_Unit_Type_ID And li_Unit_Type_ID > 0 Then
                    ls_Changed_Dates = ls_Changed_Dates & Resources2.StringTable.GetString2(189180) & dgStay.Rows(li_Row).Cells(0).Tag
                End If
            Next

            ' Drops one leading and one trailing character when they equal the given resource
            ' strings.
            If Strings.Left(ls_Changed_Dates, 1) = Resources2.StringTable.GetString2(189184) Then
                ls_Changed_Dates = Strings.Right(ls_Changed_Dates, ls_Changed_Dates.Length - 1)
            End If

            If Strings.Right(ls_Changed_Dates, 1) = Resources2.StringTable.GetString2(189188) Then
                ls_Changed_Dates = Strings.Left(ls_Changed_Dates, ls_Changed_Dates.Length - 1)
            End If

            ' The query for the changed dates is prepended only when at least one date qualifies.
            ' The query part after it is always added.
            If ls_Changed_Dates <> "" Then
                ls_Changed_Dates = Resources2.StringTable.GetString2(189192) & ls_Changed_Dates & Resources2.StringTable.GetString2(189196)
                ls_sql = Resources2.StringTable.GetString2(189200) & ms_Stay_ID & Resources2.StringTable.GetString2(189204) & ls_Changed_Dates & Resources2.StringTable.GetString2(189208)
                ls_sql += Resources2.StringTable.GetString2(189212)
            End If

            ls_sql = ls_sql & Resources2.StringTable.GetString2(189216) & ms_Stay_ID & Resources2.StringTable.GetString2(189220)

            ' The first table holds the nights to re-price, each with a date, a unit type and the
            ' ID passed to calc_Default_Rate as its pax ID. The second table holds the stay's rate
            ' rows, each with a date, tax rate, service charge, other charge and rate type.
            lo_Data_Adapter = New SqlDataAdapter(ls_sql, AppState.DbConnection)
            lo_Data_Table = New DataTable()
            lo_Data_Adapter.Fill(lo_Data_Table)
            lo_Data_Adapter = Nothing

            ls_sql = Resources2.StringTable.GetString2(189224) & ms_Stay_ID & Resources2.StringTable.GetString2(189228)

            lo_Data_Adapter = New SqlDataAdapter(ls_sql, AppState.DbConnection)
            lo_Data_Table_2 = New DataTable()
            lo_Data_Adapter.Fill(lo_Data_Table_2)
            lo_Data_Adapter = Nothing

            ' For each night, the first rate row with the same calendar date is used, and the
            ' inner loop then stops. A night with no matching rate row is left unchanged.
            For li_Row As Integer = 0 To lo_Data_Table.Rows.Count - 1
                For li_Rate_Row As Integer = 0 To lo_Data_Table_2.Rows.Count - 1
                    If CDate(lo_Data_Table_2.Rows(li_Rate_Row)(Resources2.StringTable.GetString2(189232))).Date = CDate(lo_Data_Table.Rows(li_Row)(Resources2.StringTable.GetString2(189236))).Date Then

                        lu_Grid_Builder = New GridBuilder()

                        ldouble_Total_Including_Rate = 0
                        ldouble_Total_Charges = 0
                        ldouble_Tax_Amount = 0
                        ldouble_Tax_Rate = 0
                        ldouble_Service_Charge = 0
                        ldouble_Other_Charge = 0
                        li_Room_Unit_Type_ID = 0

                        ldouble_Tax_Rate = CDbl(lo_Data_Table_2.Rows(li_Rate_Row)(Resources2.StringTable.GetString2(189240)))
                        ldouble_Service_Charge = CDbl(lo_Data_Table_2.Rows(li_Rate_Row)(Resources2.StringTable.GetString2(189244)))
                        ldouble_Other_Charge = CDbl(lo_Data_Table_2.Rows(li_Rate_Row)(Resources2.StringTable.GetString2(189248)))

                        lu_Grid_Builder.Enabled = mb_Discount_Enabled
                        lu_Grid_Builder.ActiveFlag = CInt(mb_Discount_Applied)
                        lu_Grid_Builder.AmountTotals = md_Selected_Dictionary_Rate
                        lu_Grid_Builder.CountsByKey = md_Selected_Dictionary_Currency
                        lu_Grid_Builder.Offset = mi_Extra_Charge

                        li_Rate_Type_ID = CInt(lo_Data_Table_2.Rows(li_Rate_Row)(Resources2.StringTable.GetString2(189252)))
                        li_Room_Unit_Type_ID = CInt(lo_Data_Table.Rows(li_Row)(Resources2.StringTable.GetString2(189256)))

                        ' calc_Default_Rate reads the discount fields directly, so the GridBuilder
                        ' settings above do not reach it.
                        Me.calc_Default_Rate(li_Rate_ID, ldouble_Rate, li_Room_Unit_Type_ID, li_Rate_Type_ID, CDate(lo_Data_Table_2.Rows(li_Rate_Row)(Resources2.StringTable.GetString2(189260))).Date, mi_Booking_Mode, CInt(lo_Data_Table.Rows(li_Row)(Resources2.StringTable.GetString2(189264))))

                        ' A night whose rate could not be computed keeps its existing rate.
                        If Double.IsNaN(ldouble_Rate) Then
                            Exit For
                        End If

                        ' The tax rate is a percentage of the nightly rate. Example: rate 200 and
                        ' tax rate 10 give tax 20; with service 15 and other 5, total charges are
                        ' 40, and rate plus charges is 240.
                        ldouble_Tax_Amount = ldouble_Tax_Rate * ldouble_Rate * 0.01
                        ldouble_Total_Charges = ldouble_Tax_Amount + ldouble_Service_Charge + ldouble_Other_Charge
                        ldouble_Total_Including_Rate = ldouble_Total_Charges + ldouble_Rate

                        mu_Booking_Grid.SubmitReport(ms_Stay_ID, ldouble_Rate, ldouble_Tax_Amount, ldouble_Total_Charges, CDate(lo_Data_Table_2.Rows(li_Rate_Row)(Resources2.StringTable.GetString2(189268))).Date)
                        Exit For
                    End If
                Next
            Next

            ' Called once, after every matched night has been submitted, with the three total
            ' fields of the form.
            mu_Booking_Grid.LoadTotals(ms_Stay_ID, md_Subtotal, md_Base_Total, Total)

            If dgStay.Rows.Count > 0 Then
                mb_Row_Exist = True
            Else
                mb_Row_Exist = False
            End If

            mb_LastRow_Found = True
            ' DialogAccepted becomes True only on this path.
            DialogAccepted = True

            Me.Close()
        Catch ex As Exception
            AppState.HandleError(ms_Form_Name + ".btnOkDefaultRate_Click", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Computes the default nightly rate for one unit type, rate type and date. The result is
    ''' returned through p_Rate_ID and p_Rate. Errors are reported through HandleError; p_Rate then
    ''' comes back as NaN and p_Rate_ID keeps whatever it held at that point.
    ''' </summary>
    Private Sub calc_Default_Rate(ByRef p_Rate_ID As Integer, ByRef p_Rate As Double, ByVal p_Unit_Type_ID As Integer, ByVal p_Rate_Type_ID As Integer, ByVal p_Date As Date, ByVal p_Booking_Mode As Integer, ByVal p_Pax_ID As Integer)
        Dim lo_Command As SqlCommand = Nothing
        Dim ldouble_Extra_1, ldouble_Base, ldouble_Extra_2, ldouble_Extra_3, ldouble_Extra_4, ldouble_Extra_5 As Double
        Dim ldouble_Amount_1, ldouble_Amount_2, ldouble_Amount_3, ldouble_Amount_4, ldouble_Amount_5, ldouble_Amount_6 As Double
        Dim lo_Reader As SqlDataReader = Nothing
        Dim li_Limit_1, li_Limit_3, li_Limit_4, li_Limit_5, li_Limit_2 As Integer
        Dim ls_Date As String
        Dim ls_sql As String = ""
        Dim ls_Rate_Table As String

        Try
            ldouble_Base = 0
            ldouble_Extra_1 = 0
            ldouble_Extra_2 = 0
            ldouble_Extra_3 = 0
            ldouble_Extra_4 = 0
            ldouble_Extra_5 = 0

            ' Reads five thresholds for the given pax ID. If several rows come back, the last one
            ' read wins; if none do, every threshold stays 0.
            ls_sql = Resources2.StringTable.GetString2(189276) & CStr(p_Pax_ID) & Resources2.StringTable.GetString2(189280)

            lo_Command = New SqlCommand()
            With lo_Command
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = ls_sql
                .Connection = AppState.DbConnection
                lo_Reader = .ExecuteReader()
            End With

            If lo_Reader.HasRows Then
                While lo_Reader.Read()
                    li_Limit_1 = CInt(lo_Reader(Resources2.StringTable.GetString2(189284)))
                    li_Limit_3 = CInt(lo_Reader(Resources2.StringTable.GetString2(189288)))
                    li_Limit_4 = CInt(lo_Reader(Resources2.StringTable.GetString2(189292)))
                    li_Limit_2 = CInt(lo_Reader(Resources2.StringTable.GetString2(189296)))
                    li_Limit_5 = CInt(lo_Reader(Resources2.StringTable.GetString2(189300)))
                End While
            End If
            ' This reader is closed before the next ExecuteReader because a SqlConnection allows
            ' one open reader at a time, unless multiple active result sets are enabled.
            lo_Reader.Close()

            ls_Rate_Table = Resources2.StringTable.GetString2(189304)
            ' Defaults to use when no rate row matches: the rate ID becomes -1, and because all
            ' amounts then stay 0, the rate comes out as 0.
            p_Rate_ID = -1
            ls_Date = DateFormatting.FormatDate(CStr(p_Date), False, True, True)
            p_Rate = 0

            ' The unit type and rate type are written into the SQL text, while the date goes in as
            ' a parameter.
            ls_sql = Resources2.StringTable.GetString2(189308) & ls_Rate_Table & Resources2.StringTable.GetString2(189312) & CStr(p_Unit_Type_ID) & Resources2.StringTable.GetString2(189316) & CStr(p_Rate_Type_ID) & Resources2.StringTable.GetString2(189320)

            lo_Command = New SqlCommand()
            With lo_Command
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = ls_sql
                .Connection = AppState.DbConnection
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(189324), ls_Date)
                lo_Reader = .ExecuteReader()
            End With

            ' Only the first matching rate row is read.
            If lo_Reader.HasRows Then
                lo_Reader.Read()
                p_Rate_ID = CInt(lo_Reader(Resources2.StringTable.GetString2(189328)))
                ldouble_Amount_1 = CDbl(lo_Reader(Resources2.StringTable.GetString2(189332)))
                ldouble_Amount_2 = CDbl(lo_Reader(Resources2.StringTable.GetString2(189336)))
                ldouble_Amount_3 = CDbl(lo_Reader(Resources2.StringTable.GetString2(189340)))
                ldouble_Amount_4 = CDbl(lo_Reader(Resources2.StringTable.GetString2(189344)))
                ldouble_Amount_5 = CDbl(lo_Reader(Resources2.StringTable.GetString2(189348)))
                ldouble_Amount_6 = CDbl(lo_Reader(Resources2.StringTable.GetString2(189352)))
            End If

            ' The amounts are passed through SalesHelpers.ApplyRateAdjustments only when a
            ' discount is both enabled and applied.
            If mb_Discount_Applied And mb_Discount_Enabled Then
                SalesHelpers.ApplyRateAdjustments(mi_Extra_Charge, p_Date, md_Selected_Dictionary_Rate, md_Selected_Dictionary_Currency, ldouble_Amount_1, ldouble_Amount_2, ldouble_Amount_3, ldouble_Amount_4, ldouble_Amount_5, ldouble_Amount_6)
            End If

            ldouble_Base = ldouble_Amount_1

            ' Each extra is added only when its AppState.ColumnWidths entry is strictly greater
            ' than its threshold. Entries 0 to 4 pair with thresholds 1, 2, 3, 4 and 5, and with
            ' amounts 2 to 6. For example, amount 1 of 100, ColumnWidths(0) of 3 against a
            ' threshold of 2, and amount 2 of 20 add 60, giving a rate of 160 when nothing else
            ' exceeds its threshold. A ColumnWidths(0) of 2 would add nothing.
            If AppState.ColumnWidths(0) > li_Limit_1 Then
                ldouble_Extra_1 = ldouble_Amount_2 * AppState.ColumnWidths(0)
            End If

            If AppState.ColumnWidths(1) > li_Limit_2 Then
                ldouble_Extra_2 = ldouble_Amount_3 * AppState.ColumnWidths(1)
            End If

            If AppState.ColumnWidths(2) > li_Limit_3 Then
                ldouble_Extra_3 = ldouble_Amount_4 * AppState.ColumnWidths(2)
            End If

            If AppState.ColumnWidths(3) > li_Limit_4 Then
                ldouble_Extra_4 = ldouble_Amount_5 * AppState.ColumnWidths(3)
            End If

            If AppState.ColumnWidths(4) > li_Limit_5 Then
                ldouble_Extra_5 = ldouble_Amount_6 * AppState.ColumnWidths(4)
            End If

            p_Rate = ldouble_Base + ldouble_Extra_1 + ldouble_Extra_2 + ldouble_Extra_3 + ldouble_Extra_4 + ldouble_Extra_5

        Catch ex As Exception
            AppState.HandleError(ms_Form_Name + Resources2.StringTable.GetString2(189356), ex.Message, "")
            p_Rate = Double.NaN
        Finally
            ' Closes whichever reader is still open, including after an error.
            If lo_Reader IsNot Nothing Then
                lo_Reader.Close()
            End If
            If lo_Command IsNot Nothing Then
                lo_Command.Parameters.Clear()
            End If
        End Try
    End Sub

End Class
