' Decides which tape-chart context-menu items are shown or enabled for the selected unit, and
' fills the two building drop-downs from the building master table. UpdateContextMenuVisibility
' reads a status code, either for ActiveDay or for the group when the printer, config and group
' test holds. It picks a visibility set for that status, then applies rules for other charges,
' cancellation and discount that run after the per-status branch and can override it.
' LoadBuildingMenus reads active buildings over AppState.DbConnection and fills both drop-downs
' row for row, so their indexes line up. It then selects one building and calls BuildFloorGrids;
' both methods report exceptions through AppState.HandleError instead of letting them escape.
Imports System.Data.SqlClient
Partial Public Class TapeChartForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Menu"
    ''' <summary>
    ''' Only the two occupied-state items are reset before branching, so any item a branch does not
    ''' assign keeps the visibility it had after the previous call.
    ''' </summary>
    Private Sub UpdateContextMenuVisibility()
        Dim queryParameters As Dictionary(Of String, String) = Nothing
        ' Stays 0 unless the status 4 or status 5 branch runs its booking lookup; the discount
        ' rule at the end reads it only for those two statuses.
        Dim checkNull As Integer
        Dim activeBookingID As String = ""

        ' Hidden up front so they can appear only when the occupied branch turns them on.
        kcmMakeOccupiedDirty.Visible = False
        kcmMakeOccupiedClean.Visible = False

        Try
            ' With ActiveDay at -1 no status is queried, and the other-charges, cancel and
            ' discount rules below are skipped too, because they sit inside the Else.
            If (ActiveDay = -1) Then
                kcmUnitOperation.Visible = False
                kcmMakeUnitBlock.Visible = False
                kcmUnitProperties.Visible = False
                kcmCheckOut.Visible = False
                kcmAmountPaid.Visible = False
                kcmOtherCharges.Visible = False
                kcmFolio.Visible = False
                kcmMakeClean.Visible = False
                kcmMakeVacant.Visible = False
                kcmMakeUnitUnblock.Visible = False
                kcmSeparator1.Visible = False

                kcmMakeOccupiedDirty.Visible = False
                kcmMakeOccupiedClean.Visible = False
                kcmMakeVacantDirty.Visible = False

            Else
                ' And does not short-circuit, so all three operands are evaluated; when all hold,
                ' the status comes from QueryReportTotal for the group instead of QueryReportValue
                ' for ActiveDay.
                If AppState.IsPrinterReady And AppState.ConfigValue102 = 2 And _groupId > 0 Then
                    _bookingStatus = QueryReportTotal(_groupId, 2)
                Else
                    _bookingStatus = QueryReportValue(ActiveDay, 2)

                End If


                ' A status outside 1 to 7 matches no Case, so only the rules after End Select
                ' change the menu.
                Select Case _bookingStatus 'get room statusid
                    Case 1 ' isvacant and dirty
                        kcmUnitOperation.Visible = True
                        ' The block action is offered only when nmaMyRights is 1.
                        If AppState.nmaMyRights = 1 Then
                            kcmMakeUnitBlock.Visible = True
                        Else
                            kcmMakeUnitBlock.Visible = False
                        End If
                        kcmUnitProperties.Visible = True
                        kcmCheckOut.Visible = False
                        kcmAmountPaid.Visible = False
                        kcmOtherCharges.Visible = False
                        kcmFolio.Visible = False
                        kcmMakeClean.Visible = False
                        kcmMakeVacant.Visible = False
                        kcmMakeUnitUnblock.Visible = False
                        kcmSeparator1.Visible = True
                        kcmSeparator3.Visible = False
                        kcmDiscount.Visible = False
                        kcmMakeOccupiedDirty.Visible = False
                        kcmMakeOccupiedClean.Visible = False

                        ' This is a string comparison, so the action shows only when the formatted
                        ' reference date matches CurrentDateString character for character.
                        If DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) = AppState.CurrentDateString Then
                            kcmMakeVacantDirty.Visible = True

                        Else
                            kcmMakeVacantDirty.Visible = False
                        End If
                        ' When the printer flag is set and vacant-dirty was just made visible, a
                        ' date conflict for this unit on the reference date hides block,
                        ' vacant-dirty and discount; discount is recomputed at the end anyway and
                        ' ends hidden for status 1.
                        If AppState.IsPrinterReady And kcmMakeVacantDirty.Visible Then ' check if room has reservation today before it can be made dirty
                            If DatabaseModule.CheckDateConflict(ActiveDay, AppState.ReferenceDate) Then
                                kcmMakeUnitBlock.Visible = False
                                kcmMakeVacantDirty.Visible = False
                                kcmDiscount.Visible = False
                            End If
                        End If

                    ' Statuses 2 and 3 share this branch; the two inner tests make status 2 offer
                    ' only make-occupied-dirty and status 3 only make-occupied-clean.
                    Case 2, 3 'is occupied 
                        kcmUnitOperation.Visible = True
                        kcmUnitProperties.Visible = True
                        queryParameters = New Dictionary(Of String, String)

                        ' Returns the highest booking id with resstatusid 1 for the unit, or -1
                        ' when there is none; the group form replaces it under the same printer,
                        ' config and group test used above.
                        activeBookingID = "select isnull(max(resbookingid),-1) as bkID from roombookingtable where roomid= @unitID and resstatusid =1"

                        If AppState.IsPrinterReady AndAlso AppState.ConfigValue102 = 2 AndAlso _groupId > 0 Then
                            activeBookingID = "select isnull(max(resbookingid),-1) as bkID from roombookingtable where groupmasterid = @groupID and resstatusid =1"
                        End If

                        ' All three keys are added whichever query text was chosen.
                        queryParameters.Add("@roomid", AppState.CurrentDateString)
                        queryParameters.Add("@unitID", CStr(ActiveDay))
                        queryParameters.Add("@groupID", CStr(_groupId))
                        ' Check-out, discount, amount paid and other charges are offered only when
                        ' the last business date equals the reference date; otherwise all of them
                        ' and both occupied-state items are hidden.
                        If AppState.LastBusinessDate = AppState.ReferenceDate Then
                            ' Val gives -1 when no booking exists and 0 for empty or non-numeric
                            ' text, so in both cases the else path hides check-out and the
                            ' occupied-state items.
                            If Val(DatabaseModule.ExecuteScalarString(activeBookingID, queryParameters)) > 0 Then
                                kcmCheckOut.Visible = True
                                ' Example: status 2 passes this test and fails the next one, so
                                ' only make-occupied-dirty appears; status 3 gives the opposite.
                                If _bookingStatus <> 3 Then
                                    kcmMakeOccupiedDirty.Visible = True
                                End If
                                If _bookingStatus <> 2 Then

                                    kcmMakeOccupiedClean.Visible = True
                                End If
                            Else
                                kcmCheckOut.Visible = False
                                kcmMakeOccupiedDirty.Visible = False
                                kcmMakeOccupiedClean.Visible = False
                            End If


                            kcmDiscount.Visible = True
                            kcmAmountPaid.Visible = True
                            kcmOtherCharges.Visible = True

                        Else
                            kcmCheckOut.Visible = False
                            kcmDiscount.Visible = False
                            kcmAmountPaid.Visible = False
                            kcmOtherCharges.Visible = False
                            kcmMakeOccupiedDirty.Visible = False
                            kcmMakeOccupiedClean.Visible = False

                        End If
                        ' Settings common to both occupied statuses, applied whatever the date
                        ' test decided.
                        kcmMakeUnitBlock.Visible = False
                        kcmFolio.Visible = True
                        kcmMakeClean.Visible = False
                        kcmMakeVacant.Visible = False
                        kcmMakeUnitUnblock.Visible = False
                        kcmSeparator1.Visible = True
                        kcmSeparator3.Visible = True
                        kcmMakeVacantDirty.Visible = False

                    Case 4 'is dirty or cleaned
                        ' Make-clean and make-vacant are offered only when the formatted reference
                        ' date equals CurrentDateString, and each also needs its own rights flag
                        ' set to 1.
                        If DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) = AppState.CurrentDateString Then
                            If AppState.nmaRoomCleaned = 1 Then

                                kcmMakeClean.Visible = True
                            End If
                            If AppState.nmaRoomMadeVacant = 1 Then
                                kcmMakeVacant.Visible = True

                            End If
                        Else
                            kcmMakeClean.Visible = False
                            kcmMakeVacant.Visible = False

                        End If

                        kcmUnitOperation.Visible = True
                        kcmUnitProperties.Visible = True
                        kcmCheckOut.Visible = False
                        kcmMakeUnitBlock.Visible = False
                        kcmSeparator3.Visible = True
                        kcmMakeOccupiedDirty.Visible = False
                        kcmMakeOccupiedClean.Visible = False
                        kcmMakeVacantDirty.Visible = False

                        queryParameters = New Dictionary(Of String, String)

                        activeBookingID = "select isnull(max(resbookingid),-1) as bkID from roombookingtable where roomid= @unitID and resstatusid =1"

                        If AppState.IsPrinterReady AndAlso AppState.ConfigValue102 = 2 AndAlso _groupId > 0 Then
                            activeBookingID = "select isnull(max(resbookingid),-1) as bkID from roombookingtable where groupmasterid = @groupID and resstatusid =1"
                        End If

                        ' The @rdate key is added, but neither query text names it.
                        queryParameters.Add("@rdate", DateFormatting.FormatDate(AppState.LastBusinessDate, False, True, True))
                        queryParameters.Add("@unitID", CStr(ActiveDay))
                        queryParameters.Add("@groupID", CStr(_groupId))

                        ' Keeps the booking id for the discount rule at the end; a value above 0
                        ' means an active booking was found.
                        checkNull = Val(DatabaseModule.ExecuteScalarString(activeBookingID, queryParameters))


                        ' With an active booking, folio is always shown, while discount,
                        ' separator, amount paid and other charges appear only when IndentLevel is
                        ' 1.
                        If (checkNull > 0) Then
                            kcmDiscount.Visible = IIf(AppState.IndentLevel = 1, True, False)
                            kcmSeparator1.Visible = IIf(AppState.IndentLevel = 1, True, False)
                            kcmAmountPaid.Visible = IIf(AppState.IndentLevel = 1, True, False)
                            kcmOtherCharges.Visible = IIf(AppState.IndentLevel = 1, True, False)
                            kcmFolio.Visible = True

                        Else
                            kcmDiscount.Visible = False
                            kcmAmountPaid.Visible = False
                            kcmOtherCharges.Visible = False
                            kcmSeparator1.Visible = False
                            kcmFolio.Visible = False

                        End If
                        kcmMakeUnitUnblock.Visible = False

                    ' Repeats the status 4 booking lookup, but make-clean is always hidden and
                    ' make-vacant depends only on nmaRoomMadeVacant, with no date test.
                    Case 5 ' is vacant but not clean
                        kcmMakeClean.Visible = False

                        If AppState.nmaRoomMadeVacant = 1 Then
                            kcmMakeVacant.Visible = True
                        End If

                        kcmUnitOperation.Visible = True
                        kcmUnitProperties.Visible = True
                        kcmCheckOut.Visible = False
                        kcmMakeUnitBlock.Visible = False
                        kcmSeparator3.Visible = True
                        kcmMakeOccupiedDirty.Visible = False
                        kcmMakeOccupiedClean.Visible = False
                        kcmMakeVacantDirty.Visible = False

                        queryParameters = New Dictionary(Of String, String)

                        activeBookingID = "select isnull(max(resbookingid),-1) as bkID from roombookingtable where roomid= @unitID and resstatusid =1"

                        If AppState.IsPrinterReady AndAlso AppState.ConfigValue102 = 2 AndAlso _groupId > 0 Then
                            activeBookingID = "select isnull(max(resbookingid),-1) as bkID from roombookingtable where groupmasterid = @groupID and resstatusid =1"
                        End If

                        ' Same parameter set as status 4, including the unused @rdate.
                        queryParameters.Add("@rdate", DateFormatting.FormatDate(AppState.LastBusinessDate, False, True, True))
                        queryParameters.Add("@unitID", CStr(ActiveDay))
                        queryParameters.Add("@groupID", CStr(_groupId))

                        checkNull = Val(DatabaseModule.ExecuteScalarString(activeBookingID, queryParameters))

                        If (checkNull > 0) Then

                            kcmDiscount.Visible = IIf(AppState.IndentLevel = 1, True, False)
                            kcmSeparator1.Visible = IIf(AppState.IndentLevel = 1, True, False)
                            kcmAmountPaid.Visible = IIf(AppState.IndentLevel = 1, True, False)
                            kcmOtherCharges.Visible = IIf(AppState.IndentLevel = 1, True, False)
                            kcmFolio.Visible = True

                        Else
                            kcmDiscount.Visible = False
                            kcmAmountPaid.Visible = False
                            kcmOtherCharges.Visible = False
                            kcmSeparator1.Visible = False
                            kcmFolio.Visible = False

                        End If
                        kcmMakeUnitUnblock.Visible = False

                    ' For a blocked unit the only items this branch turns on are properties and
                    ' unblock; unit operation is hidden.
                    Case 6 'is blocked
                        kcmMakeClean.Visible = False
                        kcmMakeVacant.Visible = False
                        kcmUnitOperation.Visible = False
                        kcmUnitProperties.Visible = True

                        kcmCheckOut.Visible = False
                        kcmMakeUnitBlock.Visible = False
                        kcmAmountPaid.Visible = False
                        kcmOtherCharges.Visible = False
                        kcmFolio.Visible = False
                        kcmDiscount.Visible = False
                        kcmMakeUnitUnblock.Visible = True
                        kcmSeparator1.Visible = False
                        kcmMakeOccupiedDirty.Visible = False
                        kcmMakeOccupiedClean.Visible = False
                        kcmMakeVacantDirty.Visible = False
                    ' Status 7 shows payment, charges, discount and folio without any booking
                    ' lookup; check-out and all state-change items stay hidden.
                    Case 7
                        kcmUnitOperation.Visible = True
                        kcmMakeUnitBlock.Visible = False
                        kcmUnitProperties.Visible = True
                        kcmAmountPaid.Visible = True
                        kcmOtherCharges.Visible = True

                        kcmSeparator1.Visible = False
                        kcmSeparator3.Visible = True
                        kcmDiscount.Visible = True
                        kcmFolio.Visible = True

                        kcmMakeClean.Visible = False
                        kcmMakeVacant.Visible = False
                        kcmMakeUnitUnblock.Visible = False
                        kcmSeparator1.Visible = True
                        kcmCheckOut.Visible = False
                        kcmMakeOccupiedDirty.Visible = False
                        kcmMakeOccupiedClean.Visible = False
                        kcmMakeVacantDirty.Visible = False


                End Select
                ' Other charges stays visible but is enabled only when ValidateAccessDate agrees;
                ' for other IndentLevel values its Enabled state is left as it was.
                If AppState.IndentLevel = 1 Then
                    kcmOtherCharges.Enabled = SalesHelpers.ValidateAccessDate()
                End If
                ' Val reads the leading digits of each string, so this compares numbers rather
                ' than text, unlike the equality tests in cases 1 and 4.
                If (_bookingStatus = 7) And ((Val(AppState.CurrentDateString) >= Val(DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True)))) Then
                    kcmCancelReservation.Visible = True

                    ' With nmaCancelBooking at 0 the cancel item is still shown but disabled.
                    If AppState.nmaCancelBooking = 0 Then
                        kcmCancelReservation.Enabled = False
                    Else
                        kcmCancelReservation.Enabled = True
                    End If
                Else
                    kcmCancelReservation.Visible = False

                End If

                ' This final rule overrides every earlier kcmDiscount assignment. Example: status
                ' 4 with a booking found, IndentLevel 1 and nmaDiscountRoom 1 shows it; status 1
                ' or 6 always hides it.
                If AppState.nmaDiscountRoom = 1 And AppState.IndentLevel = 1 And (_bookingStatus = 2 Or _bookingStatus = 7 Or _bookingStatus = 3 Or (_bookingStatus = 4 And checkNull > 0) Or (_bookingStatus = 5 And checkNull > 0)) Then
                    kcmDiscount.Visible = True
                Else
                    kcmDiscount.Visible = False
                End If
            End If

        Catch ex As Exception
            ' Any exception leaves the menu in whatever partial state was reached and passes only
            ' the message text to HandleError.
            AppState.HandleError(_errorPrefix + "setOpenItemsStatus", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds both building drop-downs from active buildings, selects the one matching
    ''' AppState.setbuildid or else the first, and redraws the floor grids for it.
    ''' </summary>
    Private Sub LoadBuildingMenus()

        Dim sql As SqlDataReader = Nothing
        Dim sqlc As SqlCommand = Nothing
        Dim bl As Integer = 0
        Dim x As Integer
        Try
            Dim ss As String = "select buildingid, buildingname ,Buildingcode, tapeCharthall from buildingmaster where active =1"
            sqlc = New SqlCommand
            With sqlc
                .CommandText = ss
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                ' The reader holds the shared AppState.DbConnection until it is closed below.
                sql = .ExecuteReader
            End With

            If (sql.HasRows) Then
                Dim row As Integer = 0
                ' Lists are cleared only when rows came back, so an empty result leaves any
                ' existing items in place.
                tsBuilding.DropDownItems.Clear()
                tsBuilding_TapeChart.DropDownItems.Clear()
                Do While (sql.Read)
                    ' tsBuilding shows the building code tagged with its id, while
                    ' tsBuilding_TapeChart shows the name tagged with tapecharthall; both get one
                    ' item per row, so index row refers to the same building in each.
                    tsBuilding.DropDownItems.Add(sql("buildingcode"))
                    tsBuilding.DropDownItems(row).Tag = sql("buildingid")
                    ' AutoSize is switched off so the fixed 147 by 22 size sticks.
                    tsBuilding.DropDownItems(row).AutoSize = False
                    tsBuilding.DropDownItems(row).Width = 147
                    tsBuilding.DropDownItems(row).Height = 22
                    tsBuilding.DropDown.AutoSize = False

                    tsBuilding_TapeChart.DropDownItems.Add(sql("buildingname"))
                    tsBuilding_TapeChart.DropDownItems(row).Tag = sql("tapecharthall")
                    tsBuilding_TapeChart.DropDownItems(row).AutoSize = False
                    tsBuilding_TapeChart.DropDownItems(row).Width = 147
                    tsBuilding_TapeChart.DropDownItems(row).Height = 22
                    tsBuilding_TapeChart.DropDown.AutoSize = False


                    ' Example: setbuildid 0 with ids 3 then 5 selects row 0 and sets setbuildid to
                    ' 3, after which 5 no longer matches. setbuildid 5 selects row 1. setbuildid 9
                    ' matches nothing, so bl stays 0 and setbuildid stays 9.
                    If (Val(sql("buildingid")) = AppState.setbuildid Or AppState.setbuildid <= 0) Then
                        AppState.setbuildid = Val(sql("buildingid"))
                        bl = row
                    End If

                    row = row + 1
                Loop
                ' Height is item count times the first item's height plus 4; three items of 22
                ' give 70.
                x = tsBuilding.DropDownItems(0).Height
                tsBuilding.DropDown.Height = (tsBuilding.DropDownItems.Count * x) + 4

                tsBuilding.DropDown.Width = 147

                x = tsBuilding_TapeChart.DropDownItems(0).Height
                ' Both lists gained one item per row, so tsBuilding's count also fits this list.
                tsBuilding_TapeChart.DropDown.Height = (tsBuilding.DropDownItems.Count * x) + 4

                tsBuilding_TapeChart.DropDown.Width = 147

            End If
            ' Closing the reader before BuildFloorGrids frees the shared connection, which by
            ' default allows only one open reader at a time.
            sql.Close()
            ' If the query returned no rows and the lists were already empty, no building is
            ' selected and BuildFloorGrids is not called.
            If (tsBuilding.DropDownItems.Count > 0) Then

                tsBuilding.Text = tsBuilding.DropDownItems(bl).Text
                tsBuilding.Tag = tsBuilding.DropDownItems(bl).Tag

                ' The tape-chart button copies tsBuilding's text and tag, which are the building
                ' code and id, not the name and tapecharthall of its own item.
                tsBuilding_TapeChart.Text = tsBuilding.Text
                tsBuilding_TapeChart.Tag = tsBuilding.Tag
                BuildFloorGrids()
            End If

        Catch ex As Exception
            ' sql is Nothing if ExecuteReader itself failed, hence the check before closing.
            If (IsNothing(sql) = False) Then sql.Close()
            AppState.HandleError(_errorPrefix + "getBuildings", ex.Message, "")
        Finally
            If (IsNothing(sql) = False) Then
                sql = Nothing
            End If
            If (IsNothing(sqlc) = False) Then
                sqlc = Nothing
            End If
        End Try


    End Sub

#End Region
End Class
