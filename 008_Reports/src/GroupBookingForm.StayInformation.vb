' Handles two button clicks on the group-booking form, both working from the unit rows in dgUnits.
' For the stay-information click, the path depends on the selected unit's status. A guaranteed,
' no-show, waiting or departed unit gets a fresh GUID key in _reportTemplate, and a
' CheckInInfoLoader runs a fixed series of status, log and room-record calls under that key.
' StayAllocationForm then validates and saves the allocation, and a field dictionary is filled,
' printed through RegistrationPrint and saved. The group-cancel click checks the selected
' reservation against database counts and a confirmation, then walks every unit row saving
' bookings or audit entries. Both handlers write AppState.ActiveRequestCount and the first one
' reads it, so the value left by the cancel loop affects later clicks.
Partial Public Class GroupBookingForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    Private Sub ApplyUnitStatusChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStayInformation.Click
        Dim mTransferSuccess As Boolean = False
        Dim mReservation As Integer = 0
        Dim mPartyMainID As Integer = 0
        Dim mPartyHasUnitUid As Integer = 0
        Dim mHead As Integer = 0
        Dim mNewCurrentUnit As Integer
        Dim mOriginalBalance As Double
        Dim mPaidAmount As Double
        Dim mRowIndex As Integer
        Dim mFieldsExempt As Dictionary(Of Integer, String)
        Dim mInns As DateTime
        Dim mOuts As DateTime

        Dim mUniqueID As String = ""
        Dim mFunctionParameters As CheckInInfoLoader = Nothing

        Try

            ' With no selected row there is nothing to act on. The Finally block still runs, but
            ' it does nothing because no loader has been created yet.
            If (dgUnits.SelectedRows.Count = 0) Then Exit Sub

            mRowIndex = dgUnits.SelectedRows(0).Index
            ' The status cell is an Object compared late-bound with the enum value. Each branch
            ' reads its status through its own column-name lookup, so the branches are tested in
            ' order and only the first match runs.
            If ELTETIX.Libraries.Enumerations.gEnumUnitStatus.InHouse = dgUnits.SelectedRows(0).Cells(Resources2.StringTable.GetString2(155560)).Value Then
                mReservation = dgUnits.SelectedRows(0).Cells(Resources2.StringTable.GetString2(155564)).Value
                mPartyMainID = -1
                mPartyHasUnitUid = -1
                mHead = Val(dgUnits.SelectedRows(0).Cells(Resources2.StringTable.GetString2(155568)).Value)
                mNewCurrentUnit = -1
                ' The values 1 and 5 are what RebuildStayRecords leaves in ActiveRequestCount for
                ' guaranteed and in-house rows. Either value makes an in-house click return at
                ' once; any other value is replaced by 7. This branch creates no loader, so the
                ' Finally block skips its cleanup calls.
                If (AppState.ActiveRequestCount = 1 Or AppState.ActiveRequestCount = 5) Then
                    Exit Sub
                Else
                    AppState.ActiveRequestCount = 7
                End If
            ElseIf ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Guaranteed = dgUnits.SelectedRows(0).Cells(Resources2.StringTable.GetString2(155572)).Value Then
                ' IIf evaluates both arguments, so the reservation cell is read either way. A
                ' DBNull reservation maps to -1, and the Object result is converted implicitly to
                ' Integer.
                mReservation = IIf(dgUnits.SelectedRows(0).Cells(Resources2.StringTable.GetString2(155576)).Value Is DBNull.Value, -1, dgUnits.SelectedRows(0).Cells(Resources2.StringTable.GetString2(155580)).Value)
                mPartyMainID = dgUnits.SelectedRows(0).Cells(Resources2.StringTable.GetString2(155584)).Value
                mPartyHasUnitUid = -1
                ' Val turns a blank or non-numeric cell into 0. This grid value is kept as the
                ' unit unless the allocation save below succeeds.
                mNewCurrentUnit = Val(dgUnits.SelectedRows(0).Cells(Resources2.StringTable.GetString2(155588)).Value)

                ' Each click gets a new GUID string that keys every later loader call, the
                ' allocation form and the Finally cleanup. It is stored in a field rather than a
                ' local so the Finally block can pass the same key.
                Me._reportTemplate = System.Guid.NewGuid.ToString
                mFieldsExempt = New Dictionary(Of Integer, String)
                mFunctionParameters = New CheckInInfoLoader
                ' The guaranteed path loads by party-main id through LoadCheckInInfo2 and passes
                ' status 2 to the following calls. The other path loads by party-has-unit id and
                ' passes status 1.
                mFunctionParameters.LoadCheckInInfo2(mPartyMainID, mFieldsExempt)

                mFunctionParameters.SendFailureNotice(Me._reportTemplate)
                mFunctionParameters.SendSuccessNotice(Me._reportTemplate)
                mFunctionParameters.UpdateStatus(mPartyMainID, Me._reportTemplate, 2, False)
                mFunctionParameters.WriteLogEntry(-1, mPartyMainID, -1, dgUnits.Rows(mRowIndex).Cells(Resources2.StringTable.GetString2(155592)).Value, Me._reportTemplate, False)
                mFunctionParameters.UpdateStatus(mPartyMainID, 2, Me._reportTemplate)
                mFunctionParameters.UpdateStatus2(mPartyMainID, 2, Me._reportTemplate)
                mFunctionParameters.UpdateRecordStatus(Me._reportTemplate, mPartyMainID, 2)
                mFunctionParameters.LogEvent(Me._reportTemplate, mPartyMainID, 2)
                mFunctionParameters.SaveRoomRecord(mPartyMainID, Me._reportTemplate, 2, False, dgUnits.Rows(mRowIndex).Cells(Resources2.StringTable.GetString2(155596)).Value, dgUnits.Rows(mRowIndex).Cells(Resources2.StringTable.GetString2(155600)).Value, False, dgUnits.Rows(mRowIndex).Cells(Resources2.StringTable.GetString2(155604)).Value, dgUnits.Rows(mRowIndex).Cells(Resources2.StringTable.GetString2(155608)).Value, True)

                mInns = dgUnits.Rows(mRowIndex).Cells(Resources2.StringTable.GetString2(155612)).Value
                mOuts = dgUnits.Rows(mRowIndex).Cells(Resources2.StringTable.GetString2(155616)).Value

                ' My.Forms returns the project's default instance, creating it when needed.
                ' Clearing the local variable afterwards only drops this reference, not the form.
                Dim mStayAllocation As StayAllocationForm = My.Forms.StayAllocationForm
                mStayAllocation.SetUniqueId(Me._reportTemplate)
                mStayAllocation.SetUnitText(Me.dgUnits.Rows(mRowIndex).Cells(Resources2.StringTable.GetString2(155620)).Value.ToString)
                mStayAllocation.SetUnitId(Me.dgUnits.Rows(mRowIndex).Cells(Resources2.StringTable.GetString2(155624)).Value)
                ' Each count comes from a query string with the unit id appended. CInt throws on a
                ' non-numeric result, and that jumps to the Catch and then the Finally cleanup.
                mStayAllocation.SetAdults(CInt(DatabaseModule.QueryString(Resources2.StringTable.GetString2(155628) & mStayAllocation.GetUnitId())))
                mStayAllocation.SetKids(CInt(DatabaseModule.QueryString(Resources2.StringTable.GetString2(155632) & mStayAllocation.GetUnitId())))
                mStayAllocation.SetChildren(CInt(DatabaseModule.QueryString(Resources2.StringTable.GetString2(155636) & mStayAllocation.GetUnitId())))
                mStayAllocation.SetStatus(2)
                mStayAllocation.SetPartyHasUnitId(-1)
                mStayAllocation.SetPartyMainId(mPartyMainID)
                mStayAllocation.SetReservationId(mReservation)
                mStayAllocation.SetArrivalDate(mInns)
                mStayAllocation.SetDepartureDate(mOuts)
                ' AndAlso means SaveChanges runs only after ValidateInput passes. Only when both
                ' return True does the allocation form's unit id replace the grid value in
                ' mNewCurrentUnit.
                If mStayAllocation.ValidateInput() AndAlso mStayAllocation.SaveChanges() Then
                    mNewCurrentUnit = mStayAllocation.GetUnitId()
                End If
                mStayAllocation = Nothing

                ' Everything from here to the save is skipped when CanAccessTable returns False.
                ' In that case nothing is printed and mTransferSuccess stays False.
                If mFunctionParameters.CanAccessTable(Me._reportTemplate) Then
                    mFunctionParameters.SortOrder = mNewCurrentUnit
                    mFunctionParameters.CompanyId = -1
                    mFunctionParameters.HoverIndex = mPartyMainID
                    Call mFunctionParameters.LoadPaymentMaps(mInns, mOuts)
                    Call mFunctionParameters.BuildStatistics(Me._reportTemplate, 0, mInns, mInns, mOuts, mOuts, True, False, False, "", -1, False, Nothing)
                    Call mFunctionParameters.ExportReport(Me._reportTemplate, True, False, "", -1, False, Nothing)
                    ' mOriginalBalance and mPaidAmount start at 0 as Doubles and are read only
                    ' after this call.
                    Call mFunctionParameters.LoadValues(Me._reportTemplate, mOriginalBalance, mPaidAmount)
                    With mFieldsExempt
                        ' Only this path rewrites key 136, formatting the value the loader put
                        ' there. The dictionary indexer throws if the key was never loaded.
                        .Item(136) = DateFormatting.FormatDate(mFieldsExempt(136), False, True, True)
                        .Item(100) = dgUnits.Rows(mRowIndex).Cells(Resources2.StringTable.GetString2(155640)).Value
                        .Item(96) = DateFormatting.FormatDateRange(mInns, mInns)
                        .Item(98) = DateFormatting.FormatDateRange(mOuts, mOuts)
                        .Item(161) = DateFormatting.FormatDateRange(mInns, mInns)
                        .Item(162) = DateFormatting.FormatDateRange(mOuts, mOuts)
                        .Item(107) = CStr(mOriginalBalance)
                        .Item(108) = CStr(mPaidAmount)
                        ' Keys 109, 110, 112 and 113 must already hold numeric text from the
                        ' loader, otherwise the indexer or CDbl throws. For example, a balance of
                        ' 100, a payment of 20, 109 = 5 and 110 = 0 give 125. With 112 = 10 and
                        ' 113 = 0 the next line stores 115.
                        .Item(128) = CStr(mOriginalBalance + mPaidAmount + CDbl(.Item(109)) + CDbl(.Item(110)))
                        .Item(128) = CStr(CDbl(.Item(128)) - CDbl(.Item(112)) - CDbl(.Item(113)))
                    End With
                    ' The print form is filled with the dictionary itself and printed before the
                    ' record is saved. It receives mPartyMainID as its record id.
                    My.Forms.RegistrationPrint.SetReportType(-1)
                    My.Forms.RegistrationPrint.SetRecordId(mPartyMainID)
                    My.Forms.RegistrationPrint.Fields = mFieldsExempt
                    My.Forms.RegistrationPrint.PrintReport()
                    ' The guaranteed path saves through SaveCheckInRecord with code 7. The other
                    ' path uses SaveRecord with code 10.
                    mTransferSuccess = mFunctionParameters.SaveCheckInRecord(mFieldsExempt, Me._reportTemplate, 7)
                End If

            ElseIf ELTETIX.Libraries.Enumerations.gEnumUnitStatus.NoShow = dgUnits.SelectedRows(0).Cells(Resources2.StringTable.GetString2(155644)).Value Or
                   ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Wait = dgUnits.SelectedRows(0).Cells(Resources2.StringTable.GetString2(155648)).Value Or
                   ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Departed = dgUnits.SelectedRows(0).Cells(Resources2.StringTable.GetString2(155652)).Value Then
                ' As above, IIf reads both arguments. Either a missing reservation or a missing
                ' party-main id becomes -1.
                mReservation = IIf(dgUnits.SelectedRows(0).Cells(Resources2.StringTable.GetString2(155656)).Value Is DBNull.Value, -1, dgUnits.SelectedRows(0).Cells(Resources2.StringTable.GetString2(155660)).Value)
                mPartyMainID = IIf(dgUnits.SelectedRows(0).Cells(Resources2.StringTable.GetString2(155664)).Value Is DBNull.Value, -1, dgUnits.SelectedRows(0).Cells(Resources2.StringTable.GetString2(155668)).Value)
                ' This path has no DBNull guard on the party-has-unit id, so an empty cell fails
                ' the implicit conversion and goes to the Catch.
                mPartyHasUnitUid = dgUnits.SelectedRows(0).Cells(Resources2.StringTable.GetString2(155672)).Value
                mNewCurrentUnit = Val(dgUnits.SelectedRows(0).Cells(Resources2.StringTable.GetString2(155676)).Value)

                Me._reportTemplate = System.Guid.NewGuid.ToString
                mFieldsExempt = New Dictionary(Of Integer, String)
                mFunctionParameters = New CheckInInfoLoader
                ' This path loads by party-has-unit id. From here on that id, not the party-main
                ' id, is passed to the status, log and room-record calls, with status 1.
                mFunctionParameters.LoadCheckInInfo(mPartyHasUnitUid, mFieldsExempt)

                mFunctionParameters.SendFailureNotice(Me._reportTemplate)
                mFunctionParameters.SendSuccessNotice(Me._reportTemplate)
                mFunctionParameters.UpdateStatus(mPartyHasUnitUid, Me._reportTemplate, 1, False)
                mFunctionParameters.WriteLogEntry(mPartyHasUnitUid, mPartyMainID, -1, dgUnits.Rows(mRowIndex).Cells(Resources2.StringTable.GetString2(155680)).Value, Me._reportTemplate, False)
                mFunctionParameters.UpdateStatus(mPartyHasUnitUid, 1, Me._reportTemplate)
                mFunctionParameters.UpdateStatus2(mPartyHasUnitUid, 1, Me._reportTemplate)
                mFunctionParameters.UpdateRecordStatus(Me._reportTemplate, mPartyHasUnitUid, 1)
                mFunctionParameters.LogEvent(Me._reportTemplate, mPartyHasUnitUid, 1)
                mFunctionParameters.SaveRoomRecord(mPartyHasUnitUid, Me._reportTemplate, 1, False, dgUnits.Rows(mRowIndex).Cells(Resources2.StringTable.GetString2(155684)).Value, dgUnits.Rows(mRowIndex).Cells(Resources2.StringTable.GetString2(155688)).Value, False, dgUnits.Rows(mRowIndex).Cells(Resources2.StringTable.GetString2(155692)).Value, dgUnits.Rows(mRowIndex).Cells(Resources2.StringTable.GetString2(155696)).Value, True)

                mInns = dgUnits.Rows(mRowIndex).Cells(Resources2.StringTable.GetString2(155700)).Value
                mOuts = dgUnits.Rows(mRowIndex).Cells(Resources2.StringTable.GetString2(155704)).Value

                Dim mStayAllocation As StayAllocationForm = My.Forms.StayAllocationForm
                mStayAllocation.SetUniqueId(Me._reportTemplate)
                mStayAllocation.SetUnitText(Me.dgUnits.Rows(mRowIndex).Cells(Resources2.StringTable.GetString2(155708)).Value.ToString)
                mStayAllocation.SetUnitId(Me.dgUnits.Rows(mRowIndex).Cells(Resources2.StringTable.GetString2(155712)).Value)
                mStayAllocation.SetAdults(CInt(DatabaseModule.QueryString(Resources2.StringTable.GetString2(155716) & mStayAllocation.GetUnitId())))
                mStayAllocation.SetKids(CInt(DatabaseModule.QueryString(Resources2.StringTable.GetString2(155720) & mStayAllocation.GetUnitId())))
                mStayAllocation.SetChildren(CInt(DatabaseModule.QueryString(Resources2.StringTable.GetString2(155724) & mStayAllocation.GetUnitId())))
                mStayAllocation.SetStatus(1)
                mStayAllocation.SetPartyHasUnitId(mPartyHasUnitUid)
                ' The guaranteed path mirrors these two setters the other way round, passing -1
                ' for the party-has-unit id and the real party-main id.
                mStayAllocation.SetPartyMainId(-1)
                mStayAllocation.SetReservationId(mReservation)
                mStayAllocation.SetArrivalDate(mInns)
                mStayAllocation.SetDepartureDate(mOuts)
                If mStayAllocation.ValidateInput() AndAlso mStayAllocation.SaveChanges() Then
                    mNewCurrentUnit = mStayAllocation.GetUnitId()
                End If
                mStayAllocation = Nothing

                If mFunctionParameters.CanAccessTable(Me._reportTemplate) Then
                    mFunctionParameters.SortOrder = mNewCurrentUnit
                    ' Unlike the guaranteed path, this path passes the party-has-unit id as
                    ' CompanyId instead of -1. It also sets FocusIndex to the reservation.
                    mFunctionParameters.CompanyId = mPartyHasUnitUid
                    mFunctionParameters.HoverIndex = mPartyMainID
                    mFunctionParameters.FocusIndex = mReservation
                    Call mFunctionParameters.LoadPaymentMaps(mInns, mOuts)
                    Call mFunctionParameters.BuildStatistics(Me._reportTemplate, 0, mInns, mInns, mOuts, mOuts, True, False, False, "", -1, False, Nothing)
                    Call mFunctionParameters.ExportReport(Me._reportTemplate, True, False, "", -1, False, Nothing)
                    Call mFunctionParameters.LoadValues(Me._reportTemplate, mOriginalBalance, mPaidAmount)
                    ' Key 136 is left as loaded here. The remaining keys and the balance
                    ' arithmetic match the guaranteed path.
                    With mFieldsExempt
                        .Item(100) = dgUnits.Rows(mRowIndex).Cells(Resources2.StringTable.GetString2(155728)).Value
                        .Item(96) = DateFormatting.FormatDateRange(mInns, mInns)
                        .Item(98) = DateFormatting.FormatDateRange(mOuts, mOuts)
                        .Item(161) = DateFormatting.FormatDateRange(mInns, mInns)
                        .Item(162) = DateFormatting.FormatDateRange(mOuts, mOuts)
                        .Item(107) = CStr(mOriginalBalance)
                        .Item(108) = CStr(mPaidAmount)
                        .Item(128) = CStr(mOriginalBalance + mPaidAmount + CDbl(.Item(109)) + CDbl(.Item(110)))
                        .Item(128) = CStr(CDbl(.Item(128)) - CDbl(.Item(112)) - CDbl(.Item(113)))
                    End With

                    My.Forms.RegistrationPrint.SetReportType(-1)
                    ' mPartyMainID may be -1 here when its grid cell was DBNull.
                    My.Forms.RegistrationPrint.SetRecordId(mPartyMainID)
                    My.Forms.RegistrationPrint.Fields = mFieldsExempt
                    My.Forms.RegistrationPrint.PrintReport()
                    mTransferSuccess = mFunctionParameters.SaveRecord(mFieldsExempt, Me._reportTemplate, 10)
                End If

            End If

        Catch ex As Exception
            ' Any failure above is reported with the form's error prefix and the exception text.
            ' The Finally block then still runs.
            AppState.HandleError(Me._errorPrefix & Resources2.StringTable.GetString2(155732), ex.Message, "")
        Finally
            ' The cleanup runs whether the branch finished, stopped early or threw, but only when
            ' a loader was created. It calls seven loader methods in a fixed order, all keyed by
            ' the same _reportTemplate, then drops the loader.
            If mFunctionParameters IsNot Nothing Then
                Call mFunctionParameters.SendFailureNotice(Me._reportTemplate)
                Call mFunctionParameters.RunNonQuery(Me._reportTemplate)
                Call mFunctionParameters.UpdatePayments(Me._reportTemplate, 0, Nothing, Nothing)
                Call mFunctionParameters.SendRequest(Me._reportTemplate)
                Call mFunctionParameters.DeleteByCode(Me._reportTemplate)
                Call mFunctionParameters.RunStatement(Me._reportTemplate)
                Call mFunctionParameters.SendStatusRequest(Me._reportTemplate, False)
                mFunctionParameters = Nothing
            End If
        End Try

    End Sub

    Private Sub ApplyButtonTooltipText()
        ' The final argument 1 limits Replace to the first occurrence. One placeholder in the
        ' tooltip body, and separately one in the title, is replaced by AppState.AppName.
        Me.btnStayInformation.ToolTipBody = Replace(Me.btnStayInformation.ToolTipBody, Resources2.StringTable.GetString2(155736), AppState.AppName, 1)
        Me.btnStayInformation.ToolTipTitle = Replace(Me.btnStayInformation.ToolTipTitle, Resources2.StringTable.GetString2(155740), AppState.AppName, 1)
    End Sub

    Private Sub RebuildStayRecords(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGroupCancel.Click
        Dim mStayDate As Date
        Dim mDepartDate As Date
        Dim mRowIndex As Integer
        Dim mRows As Integer
        Dim mReservation As Integer
        Dim mMainID As Integer
        Dim mPartyHasUnitFK As Integer
        Dim mUnitUid As Integer
        Dim mOriginalBalance As Integer
        Dim mGACode As Integer
        Dim mFunctionParameters As CheckInInfoLoader
        Dim mReservationValue As String = ""

        Try
            ' The handler needs both a selected group row and at least one unit row. Otherwise it
            ' returns before any query or prompt.
            If (Me.dgGroup.SelectedRows.Count = 0) Then Exit Sub
            If (Me.dgUnits.Rows.Count = 0) Then Exit Sub

            ' Cell 0 of the group row is used as the reservation, and the row index is kept so the
            ' same row can be reselected after the refresh.
            mReservation = Me.dgGroup.SelectedRows(0).Cells(0).Value
            mGACode = Me.dgGroup.SelectedRows(0).Cells(1).Value
            mRowIndex = Me.dgGroup.SelectedRows(0).Index

            ' The criterion string wraps the reservation number and is passed with a query text to
            ' QueryInt. Any count above 0 shows a warning and stops.
            mReservationValue = Resources2.StringTable.GetString2(155744) & mReservation & Resources2.StringTable.GetString2(155748)

            If DatabaseModule.QueryInt(Resources2.StringTable.GetString2(155752), mReservationValue) > 0 Then
                zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(155756), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation) : Exit Sub
            End If

            ' The extra text is appended before the second pair of checks, so those queries get a
            ' longer criterion than the first one.
            mReservationValue = mReservationValue & Resources2.StringTable.GetString2(155760)

            ' CInt(count > 0) gives -1 or 0, which is then Or-ed bitwise with the second raw
            ' count. For example, 0 Or 3 = 3 is non-zero and therefore True. The warning shows
            ' only if that holds, MarginRight is 0 and the CRS licence flag is set.
            If (CInt(DatabaseModule.QueryInt(Resources2.StringTable.GetString2(155764), mReservationValue) > 0) Or CInt(DatabaseModule.QueryInt(Resources2.StringTable.GetString2(155768), mReservationValue))) AndAlso AppState.MarginRight = 0 And AppState.IsCrsLicensed Then
                zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(155772), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation) : Exit Sub
            End If

            ' Answering No stops before any data changes or the wait cursor is set.
            If zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(155776), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub

            Me.Cursor = Cursors.WaitCursor
            mFunctionParameters = New CheckInInfoLoader
            For mRows = 0 To Me.dgUnits.Rows.Count - 1
                ' The counter is reset for every row, so a row that is neither guaranteed nor
                ' in-house matches neither action below. The ids from an earlier row carry over,
                ' but they are used only after a status sets the counter.
                AppState.ActiveRequestCount = 0
                ' Each row's date cells convert implicitly to Date. A DBNull or invalid value
                ' throws and ends the loop in the Catch.
                mStayDate = Me.dgUnits.Rows(mRows).Cells(Resources2.StringTable.GetString2(155780)).Value
                mDepartDate = Me.dgUnits.Rows(mRows).Cells(Resources2.StringTable.GetString2(155784)).Value
                If ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Guaranteed = Me.dgUnits.Rows(mRows).Cells(Resources2.StringTable.GetString2(155788)).Value Then
                    AppState.ActiveRequestCount = 1
                    mMainID = Me.dgUnits.Rows(mRows).Cells(Resources2.StringTable.GetString2(155792)).Value
                    mUnitUid = Me.dgUnits.Rows(mRows).Cells(Resources2.StringTable.GetString2(155796)).Value
                    ' A DBNull balance becomes 0. Because IIf reads both arguments, the cell is
                    ' still read either way.
                    mOriginalBalance = IIf(IsDBNull(Me.dgUnits.Rows(mRows).Cells(Resources2.StringTable.GetString2(155800)).Value), 0, Me.dgUnits.Rows(mRows).Cells(Resources2.StringTable.GetString2(155804)).Value)
                ElseIf ELTETIX.Libraries.Enumerations.gEnumUnitStatus.InHouse = Me.dgUnits.Rows(mRows).Cells(Resources2.StringTable.GetString2(155808)).Value Then
                    AppState.ActiveRequestCount = 5
                    mMainID = Me.dgUnits.Rows(mRows).Cells(Resources2.StringTable.GetString2(155812)).Value
                    mPartyHasUnitFK = Me.dgUnits.Rows(mRows).Cells(Resources2.StringTable.GetString2(155816)).Value
                End If
                If AppState.ActiveRequestCount = 5 Then
                    ' In-house rows are saved as bookings with the group's reservation, the row's
                    ' dates and its party-has-unit key.
                    mFunctionParameters.SaveBooking(mMainID, 1, mReservation, mStayDate, mDepartDate, mPartyHasUnitFK)
                    If AppState.IsCrsLicensed Then
                        Dim mBooking As New CrsRequestService
                        ' The inventory range ends one day before departure. For example, a stay
                        ' starting on day 10 and departing on day 13 requests days 10 to 12.
                        mBooking.RequestInventory(mStayDate, DateAdd(DateInterval.Day, -1, mDepartDate), mPartyHasUnitFK, "")
                        mBooking = Nothing
                    End If
                ElseIf AppState.ActiveRequestCount = 1 Then
                    ' Guaranteed rows get an audit entry that also carries AppState.ReferenceDate,
                    ' the client module id and the row balance.
                    mFunctionParameters.InsertAuditEntry(mMainID, AppState.ReferenceDate, mStayDate, mUnitUid, AppState.ClientModuleId, 1, mOriginalBalance, mReservation)
                    If AppState.IsCrsLicensed Then
                        ' Guaranteed rows have no party-has-unit key in the grid, so it is looked
                        ' up by unit id. Val turns an empty or non-numeric result into 0.
                        mPartyHasUnitFK = Val(DatabaseModule.QueryString(Resources2.StringTable.GetString2(155820) & mUnitUid & Resources2.StringTable.GetString2(155824)))
                        Dim mBooking As New CrsRequestService
                        mBooking.RequestInventory(mStayDate, DateAdd(DateInterval.Day, -1, mDepartDate), mPartyHasUnitFK, "")
                        mBooking = Nothing
                    End If
                End If
            Next
            ' After the loop the group list is reloaded and the previously selected row index is
            ' reselected. The units of whichever group row is then selected are reloaded.
            RefreshGroups(Me._activeGroupId)
            SalesHelpers.SelectRowAndCell(Me.dgGroup, mRowIndex)
            If Me.dgGroup.SelectedRows.Count > 0 Then
                LoadUnits(Me.dgGroup.SelectedRows(0).Cells(0).Value)
            End If
        Catch ex As Exception
            AppState.HandleError(Me._errorPrefix & Resources2.StringTable.GetString2(155828), ex.Message, "")
        Finally
            ' The cursor is restored and the loader dropped even when the loop throws. The
            ' ActiveRequestCount value from the last processed row is left in place.
            Me.Cursor = Cursors.Default
            mFunctionParameters = Nothing
        End Try

    End Sub

End Class
