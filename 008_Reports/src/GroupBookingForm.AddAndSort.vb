' Event handlers for the group booking form, which acts on a group grid and its unit grid. The Add
' handler fills a modal UnitAllocationForm2 from the selected group row, from values in
' _groupNames and from a plan id read from the database, then reloads that group's units. Sorting
' either grid stores its column index and direction in form fields. Clicking a unit grid header
' recolours rows by status. The print handler reads ids from the selected unit row and calls one
' of three SchedulerHost methods, chosen by AppState.DefaultFolio.
#Region " IMPORTS "
Option Explicit On
Imports System.Data.OleDb


#End Region

Partial Public Class GroupBookingForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region " VARIABLES "


#End Region

#Region " EVENTS "

    ''' <summary>
    ''' Does nothing with no group selected. It stops with a message when the row's date, after both
    ''' sides go through DateFormatting.FormatDate, is on or before AppState.ReferenceDate.
    ''' </summary>
    Private Sub EditSelectedGroup2(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim planId As Integer
        Dim query As String = ""

        planId = 0
        If dgGroup.SelectedRows.Count <= 0 Then Return
        If DateFormatting.FormatDate(dgGroup.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155364)).Value, False, True, True) <= DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) Then
            zaldetiaMsgBox.Show(MessageCatalog.GetMessage(498, ResourceStrings.StringTable.GetString2(155368)), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Error)
            Return
        End If

        Dim allocationForm As UnitAllocationForm2 = My.Forms.UnitAllocationForm2
        allocationForm.SetBookingId(dgGroup.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155372)).Value)

        ' Clamps the earliest date to the reference date. With reference the 10th, a row start of
        ' the 8th gives the 10th, and a start of the 12th stays the 12th.
        If DateFormatting.FormatDate(dgGroup.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155376)).Value, False, True, True) < DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) Then
            allocationForm.SetEarliestDate(AppState.ReferenceDate)
        Else
            allocationForm.SetEarliestDate(dgGroup.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155380)).Value)
        End If
        allocationForm.SetLatestDate(dgGroup.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155384)).Value)
        allocationForm.SetInTimeDefault(dgGroup.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155388)).Value)
        allocationForm.SetOutTimeDefault(dgGroup.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155392)).Value)
        ' These counts and charges are read by fixed position from _groupNames. Val turns blank or
        ' non-numeric text into 0.
        allocationForm.SetGuestCount(Val(_groupNames(116)))
        allocationForm.SetExtraCount(Val(_groupNames(117)))
        ' The flag is True only when the stored value is exactly 1. Any other value, including 0
        ' from unreadable text, gives False.
        allocationForm.SetHasDiscount(IIf(Val(_groupNames(181)) = 1, True, False))
        allocationForm.SetDiscount(Val(_groupNames(118)))
        allocationForm.SetPaymentTerm(Val(_groupNames(182)))
        allocationForm.SetDeposit(Val(_groupNames(184)))
        allocationForm.SetTax(Val(_groupNames(186)))
        allocationForm.SetSurcharge(Val(_groupNames(185)))
        allocationForm.SetExtraCharge(Val(_groupNames(187)))
        allocationForm.SetIsHourly(IIf(Val(_groupNames(180)) = 1, True, False))
        allocationForm.SetExtendDays(dgGroup.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155396)).Value)

        ' The query text has AppState.CopyCount placed between two resource strings. The result of
        ' QueryString is converted to Integer when it is assigned to planId.
        query = ResourceStrings.StringTable.GetString2(155400) & AppState.CopyCount & ResourceStrings.StringTable.GetString2(155404)
        planId = DatabaseModule.QueryString(query)
        allocationForm.SetPlanId(planId)
        ' Counts whole calendar days between the dates read back from the form, so the clamp above
        ' shortens the range. Earliest the 10th and latest the 15th give 5.
        allocationForm.SetMaxDays(DateDiff(DateInterval.Day, allocationForm.GetEarliestDate().Date, allocationForm.GetLatestDate().Date))
        ' Auto-confirm is always on here. Whether the dialog asks for confirmation follows
        ' _isEditMode.
        allocationForm.SetAutoConfirm(True)
        allocationForm.SetAskConfirm(_isEditMode)
        allocationForm.SetPlanText(dgGroup.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155408)).Value)
        allocationForm.SetStatusCode(ResourceStrings.StringTable.GetString2(155412))
        allocationForm.SetOccupiedInDate(dgGroup.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155416)).Value)

        allocationForm.ShowDialog()
        allocationForm = Nothing

        ' Assigning Nothing to a My.Forms entry disposes the default instance.
        My.Forms.UnitAllocationForm2 = Nothing

        ' Reloads the unit grid for the same selected group row that fed the dialog.
        LoadUnits(dgGroup.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155420)).Value)
    End Sub

    ''' <summary>
    ''' Runs the tape chart's group wizard button handler directly. It then re-reads the groups,
    ''' keeping _activeGroupId, so the grid reflects any changes the wizard made.
    ''' </summary>
    Private Sub RefreshGroupView(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGroupAdd.Click
        My.Forms.TapeChartForm.btnWizardGroup_Click(sender, e)

        RefreshGroups(_activeGroupId)
    End Sub

    ''' <summary>
    ''' Picks each row's text colour from its status cell. Expired and CheckedOut share the check-in
    ''' label's link colour, and Dirty uses the dirty label's colour. Rows whose status matches no
    ''' case keep their current colours.
    ''' </summary>
    Private Sub ColorUnitRows(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgUnits.ColumnHeaderMouseClick
        Dim rowIndex As Integer = 0
        For rowIndex = 0 To dgUnits.RowCount - 1
            Select Case dgUnits.Rows(rowIndex).Cells(ResourceStrings.StringTable.GetString2(155424)).Value
                Case ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Expired
                    dgUnits.Rows(rowIndex).DefaultCellStyle.ForeColor = My.Forms.TapeChartForm.lblCheckIn.LinkColor
                Case ELTETIX.Libraries.Enumerations.gEnumUnitStatus.CheckedOut
                    dgUnits.Rows(rowIndex).DefaultCellStyle.ForeColor = My.Forms.TapeChartForm.lblCheckIn.LinkColor
                Case ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Dirty
                    dgUnits.Rows(rowIndex).DefaultCellStyle.ForeColor = My.Forms.TapeChartForm.lblDirty.LinkColor
                Case ELTETIX.Libraries.Enumerations.gEnumUnitStatus.OutOfService, ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Transferred
                    ' For out-of-service or transferred units, further cells choose the colour: 0
                    ' gives red, 1 the reserved colour and 2 black. The colour is set for both
                    ' normal and selected text, so it stays visible when the row is highlighted.
                    ' Any other value leaves the row unchanged.
                    If dgUnits.Rows(rowIndex).Cells(ResourceStrings.StringTable.GetString2(155428)).Value = 0 Then

                        dgUnits.Rows(rowIndex).DefaultCellStyle.ForeColor = Color.Red
                        dgUnits.Rows(rowIndex).DefaultCellStyle.SelectionForeColor = Color.Red
                    ElseIf dgUnits.Rows(rowIndex).Cells(ResourceStrings.StringTable.GetString2(155432)).Value = 1 Then '1 means reserved
                        dgUnits.Rows(rowIndex).DefaultCellStyle.ForeColor = My.Forms.TapeChartForm.lblReserved.LinkColor
                        dgUnits.Rows(rowIndex).DefaultCellStyle.SelectionForeColor = My.Forms.TapeChartForm.lblReserved.LinkColor
                    ElseIf dgUnits.Rows(rowIndex).Cells(ResourceStrings.StringTable.GetString2(155436)).Value = 2 Then
                        dgUnits.Rows(rowIndex).DefaultCellStyle.ForeColor = Color.Black
                        dgUnits.Rows(rowIndex).DefaultCellStyle.SelectionForeColor = Color.Black
                    End If

            End Select
        Next
    End Sub

    ''' <summary>
    ''' SortOrder is None=0, Ascending=1, Descending=2, so subtracting 1 stores -1, 0 or 1. When no
    ''' column is sorted, SortedColumn is Nothing and reading Index throws. By then the direction is
    ''' already stored, and the error goes to HandleError.
    ''' </summary>
    Private Sub SaveUnitSortState(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgUnits.Sorted
        Try
            _unitSortDirection = CInt(dgUnits.SortOrder) - 1
            _unitSortColumn = dgUnits.SortedColumn.Index
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(155440), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Same scheme as the unit grid: a direction of -1, 0 or 1, then the sorted column's index. If
    ''' SortedColumn is Nothing, this fails the same way after the direction is already stored.
    ''' </summary>
    Private Sub SaveGroupSortState(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgGroup.Sorted
        Try
            _groupSortDirection = CInt(dgGroup.SortOrder) - 1

            _groupSortColumn = dgGroup.SortedColumn.Index
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(155444), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns when nothing is selected or the grid is empty. Because Or is not short-circuit, both
    ''' checks always run.
    ''' </summary>
    Private Sub OpenSelectedUnit(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrintMember.Click
        If dgUnits.SelectedRows.Count = 0 Or dgUnits.RowCount = 0 Then Return

        Dim unitId As Integer
        Dim memberId As Integer
        Dim bookingId As Integer
        Dim scheduler As SchedulerHost

        Try
            scheduler = New SchedulerHost
            ' A DBNull id cell becomes -1, so the scheduler receives -1 rather than a null for a
            ' missing member, booking or unit.
            memberId = IIf(IsDBNull(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155448)).Value), -1, dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155452)).Value)
            bookingId = IIf(IsDBNull(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155456)).Value), -1, dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155460)).Value)
            unitId = IIf(IsDBNull(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155464)).Value), -1, dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155468)).Value)

            ' DefaultFolio 0 calls the secondary method, 1 the primary, and 2 the dated method.
            ' Any other value does nothing.
            Select Case AppState.DefaultFolio
                Case 0
                    scheduler.InvokeExternalSecondary(memberId, bookingId, unitId, True, False, AppState.DefaultCopies)
                Case 1
                    scheduler.InvokeExternalPrimary(memberId, bookingId, unitId, True, False, AppState.DefaultCopies)
                Case 2
                    ' When a booking or member id is above 0, a boolean cell decides the dates. If
                    ' that cell is False, the dates are converted with CDate and their time part
                    ' is dropped; otherwise the raw cell values are passed. When neither id is
                    ' set, the dates are stripped, and False is passed where the other two calls
                    ' pass a cell value.
                    If bookingId > 0 Or memberId > 0 Then
                        If dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155472)).Value = False Then
                            scheduler.InvokeExternalWithDates(memberId, bookingId, unitId, CDate(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155476)).Value).Date, CDate(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155480)).Value).Date, Val(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155484)).Value), Val(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155488)).Value), Val(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155492)).Value), dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155496)).Value, False, dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155500)).Value, True, False, AppState.DefaultCopies)
                        Else
                            scheduler.InvokeExternalWithDates(memberId, bookingId, unitId, dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155504)).Value, dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155508)).Value, Val(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155512)).Value), Val(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155516)).Value), Val(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155520)).Value), dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155524)).Value, False, dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155528)).Value, True, False, AppState.DefaultCopies)
                        End If
                    Else
                        scheduler.InvokeExternalWithDates(memberId, bookingId, unitId, CDate(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155532)).Value).Date, CDate(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155536)).Value).Date, Val(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155540)).Value), Val(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155544)).Value), Val(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155548)).Value), False, False, dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155552)).Value, True, False, AppState.DefaultCopies)

                    End If
            End Select
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(155556), ex.Message, "")
        Finally
            ' Runs whether or not the call above failed, dropping the reference to the scheduler
            ' instance.
            scheduler = Nothing
        End Try
    End Sub

#End Region

End Class
