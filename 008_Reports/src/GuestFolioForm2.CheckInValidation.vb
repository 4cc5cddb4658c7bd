' Decides whether the selected booking can be checked in or reserved, and then carries out the
' check-in or reservation for the chosen group member. It does this through availability counts
' per room type, an outstanding-payment lookup, a chain of reservation rules, a minimum-spend gate
' on the Save button and a window title built from ledger notes. The inputs are _bookingId, the
' date pickers and the selected row of dgGroupMembers. Queries run through DatabaseModule or a
' data adapter on AppState.DbConnection, and results come back as ByRef flags and messages or as
' control state. ProcessCheckInOrReservation keys every CheckInInfoLoader call to one fresh
' GuestId, and once a loader exists its Finally block runs cleanup calls under that same key.
' Errors are passed to AppState.HandleError and produce a False or unchanged result instead of
' propagating.
Imports System.Data.SqlClient

Partial Class GuestFolioForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Private Variables"
    ''' <summary>
    ''' Holds the picture only while SaveGuestPicture runs; that method's Finally block sets it back
    ''' to Nothing.
    ''' </summary>
    Private _guestImage As System.Drawing.Image
    ''' <summary>
    ''' Holds the GuestLedgerId cell value of the selected row in check-in mode, not the grid
    ''' position, and serves as the ledger id for the loader and the stay form.
    ''' </summary>
    Private _selectedIndex As Integer
    ''' <summary>
    ''' Set from the AssociateId cell in reservation mode; check-in mode also passes it to
    ''' WriteLogEntry and SetRecordId, with whatever value the last reservation run left (0 before
    ''' any).
    ''' </summary>
    Private _selectedReservationId As Integer
    ''' <summary>
    ''' Passed to SetReservationId on the stay allocation form in both modes.
    ''' </summary>
    Private _groupId As Integer
#End Region


    ''' <summary>
    ''' Sets pbCheckIn from three queries. The first gives the requested room count per type, the
    ''' second the rooms of those types that are free between the picker dates, and the third the
    ''' rooms this booking already holds per type. Every held type must fit within its requested
    ''' count for the result to be True.
    ''' </summary>
    Private Sub CheckAvailability(ByRef pbCheckIn As Boolean, ByVal psGuestLedgerId As String, Optional ByVal pbType As Boolean = False)

        Dim lsSQL As String = ""
        Dim lcRoomTypes As DataTable
        Dim lcRooms As DataTable
        Dim lcGroupedBy As DataTable
        Dim laSQLParams(0) As DataColumn
        Dim laGroupedByParams(0) As DataColumn
        Dim lcAdapter As SqlClient.SqlDataAdapter
        Dim liRoomTypeId As Integer = 0
        Dim liCounter As Integer
        Dim liBedCount As Integer
        Dim liGroupedCount As Integer
        Try
            ' psGuestLedgerId is placed into the text as is, so it must be a comma-separated list
            ' of numeric ids, e.g. "12,15" gives "GuestLedgerId IN(12,15) AND ...". An empty list
            ' produces "IN()", which fails in SQL Server and lands in the Catch with False.
            lsSQL = "Select RoomTypeId, Count(*) RoomCount From vGuestLedgerRoomTypeLookup Where GuestLedgerId"
            ' pbType True flips the filter to NOT IN, so the counts cover every ledger except the
            ' listed ones.
            If pbType Then
                lsSQL += " NOT IN("
            Else
                lsSQL += " IN("
            End If
            lsSQL += psGuestLedgerId & ") AND (Remove=0 OR Remove Is Null) Group by RoomTypeId order by RoomTypeId "
            lcGroupedBy = New DataTable
            lcRoomTypes = New DataTable
            lcAdapter = New SqlClient.SqlDataAdapter
            lcAdapter.SelectCommand = New SqlClient.SqlCommand
            With lcAdapter.SelectCommand
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = lsSQL
                .Parameters.AddWithValue("@GuestLedgerId", _bookingId)
            End With
            lcAdapter.Fill(lcRoomTypes)
            ' The key on RoomTypeId lets Rows.Contains and Rows.Find look up a type in the loop;
            ' Group by yields one row per type.
            laSQLParams(0) = lcRoomTypes.Columns("RoomTypeId")
            lcRoomTypes.PrimaryKey = laSQLParams

            ' No requested room types means there is nothing to check in against, so the result is
            ' False.
            If lcRoomTypes.Rows.Count = 0 Then
                pbCheckIn = False
                Exit Sub
            End If
            ' The three OR clauses count a stay as overlapping if it spans the in-date, spans the
            ' out-date or lies inside the range. For a request of the 10th to the 12th, a stay
            ' from the 9th to the 11th matches the first clause, while a stay from the 12th to the
            ' 14th matches none, so back-to-back stays do not conflict.
            lsSQL = "Select r.RoomTypeId, b.Count BedCount From Rooms r, RoomTypes b Where b.RoomTypeId = r.RoomTypeId AND b.RoomTypeId IN (Select RoomTypeId " &
                "From vGuestLedgerRoomTypeLookup Where GuestLedgerId = @GuestLedgerId AND (Remove=0 OR Remove Is Null)) AND " &
                "r.RoomId Not In (SELECT RoomId From vGuestStayInformation where RoomId IS NOT Null AND ((InDate <= @InDate AND OutDate > @InDate)  OR (InDate < @OutDate AND OutDate >= @OutDate)  OR (InDate >= @InDate AND OutDate <= @OutDate) ) And ReservationStatusId <> 4)"
            With lcAdapter.SelectCommand
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = lsSQL
                .Parameters.AddWithValue("@GuestLedgerId", _bookingId)
                ' .Date drops the time of day from the pickers before formatting, so only calendar
                ' days take part in the overlap test.
                .Parameters.AddWithValue("@InDate", DateFormatting.FormatDate(CStr(dtpInDate.Value.Date), False, True, True))
                .Parameters.AddWithValue("@OutDate", DateFormatting.FormatDate(CStr(dtpOutDate.Value.Date), False, True, True))
            End With
            lcRooms = New DataTable
            lcAdapter.Fill(lcRooms)
            laGroupedByParams(0) = lcRooms.Columns("RoomTypeId")
            lcRooms.PrimaryKey = laGroupedByParams

            ' Both @AssociateId and @GuestLedgerId take _bookingId, so only stays whose two ids
            ' equal the booking are counted; status 4 and removed rows are excluded as in the
            ' other queries.
            lsSQL = "Select RoomTypeId, COUNT(*) OccuiedRooms, SUM(NumberOfBeds) OccupiedBedCount From vGuestStayInformation Where AssociateId = @AssociateId AND " &
                "GuestLedgerId = @GuestLedgerId And ReservationStatusId <> 4 AND (Remove = 0 OR Remove Is Null) Group By RoomTypeId"
            With lcAdapter.SelectCommand
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = lsSQL
                .Parameters.AddWithValue("@AssociateId", _bookingId)
                .Parameters.AddWithValue("@GuestLedgerId", _bookingId)
            End With

            lcAdapter.Fill(lcGroupedBy)
            ' Starts False and is set per room type in the loop, so a True result requires at
            ' least one type to pass and none to fail.
            pbCheckIn = False
            liGroupedCount = 0
            liBedCount = 0
            ' A booking with no stays yet has nothing to exceed, so check-in is allowed.
            If lcGroupedBy.Rows.Count = 0 Then
                pbCheckIn = True
                Exit Sub
            End If
            ' For each held type, capacity is its requested RoomCount less the value found in
            ' lcRooms for that type, and the held count must not exceed it. E.g. RoomCount 3, no
            ' lcRooms row, OccuiedRooms 2 gives 2 <= 3, so that type passes.
            For liCounter = 0 To lcGroupedBy.Rows.Count - 1

                liRoomTypeId = lcGroupedBy.Rows(liCounter)("RoomTypeId")
                liGroupedCount = lcGroupedBy.Rows(liCounter)("OccuiedRooms")

                If lcRoomTypes.Rows.Contains(liRoomTypeId) Then
                    liBedCount = lcRoomTypes.Rows.Find(liRoomTypeId)("RoomCount")

                    If lcRooms.Rows.Contains(liRoomTypeId) Then
                        liBedCount -= Val(lcRooms.Rows.Find(liRoomTypeId)("OccupiedBedCount"))
                    End If

                    If liGroupedCount <= liBedCount Then
                        pbCheckIn = True
                    Else
                        pbCheckIn = False
                        Exit Sub
                    End If
                Else
                    ' A held type that was never requested fails at once.
                    pbCheckIn = False
                    Exit Sub
                End If


            Next

        Catch ex As SqlException
            ' Both handlers log under the same tag and force False, so any query or lookup error
            ' blocks check-in.
            AppState.HandleError(".pValidateCheckIn", ex.Message, "")
            pbCheckIn = False
        Catch ex As Exception
            AppState.HandleError(".pValidateCheckIn", ex.Message, "")
            pbCheckIn = False
        Finally
            lcAdapter = Nothing
            lcGroupedBy = Nothing
            lcRoomTypes = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when the table whose name comes from string 148724 has any row with AssociateId
    ''' equal to the booking. A non-positive id returns False without a query.
    ''' </summary>
    Private Function HasOutstandingPayment() As Boolean

        Try
            If _bookingId <= 0 Then
                Return False
            End If
            Dim ldParams As New Dictionary(Of String, String)
            ldParams("@paramReservationId") = _bookingId
            Dim lsSQL As String
            lsSQL = Resources2.StringTable.GetString2(148724)
            ' The table name is concatenated into the text, and only the id goes in as a
            ' parameter.
            lsSQL = "SELECT COUNT(*) FROM " & lsSQL & " WHERE AssociateId = @paramReservationId"
            ' A count of zero falls out of the Try without a Return, which makes the Function
            ' return its default, False.
            If DatabaseModule.ExecuteScalarString(lsSQL, ldParams) > 0 Then
                Return True
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + ".pbSavable" + ex.Source, ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' This checks if the resrevation is free and can be checkedin
    ''' </summary>
    ''' <returns>Returns true if the associte can be checkedin</returns>
    Private Function ValidateReservation(ByRef psMessage As String) As Boolean

        Dim lsSQL As String = ""
        Dim lsMessage As String = ""
        Dim lsGroupCondition As String = ""
        Dim lsSingleCondition As String = ""
        Dim liGroupResult As Integer = 0
        Dim liSingleResult As Integer = 0
        Dim lcParameters As Dictionary(Of String, String) = Nothing
        Dim lbAllow As Boolean = False
        ' The fixed status passed to EvaluateRule at the end of the chain.
        Dim iRESERVATION_STATUS_ID As Integer = 2
        Try

            ' One dictionary is reused, and each step clears it first so no key from an earlier
            ' query reaches the next one.
            lcParameters = New Dictionary(Of String, String)
            lsSQL = Resources2.StringTable.GetString2(148740)
            With lcParameters
                .Clear()
                .Add("paramReservationId", _bookingId)
            End With
            ' The first rule that fails sets psMessage from the string table and returns at once,
            ' so later checks only run when earlier ones pass.
            If DatabaseModule.QueryHasRowsWithParameters(lsSQL, lcParameters) Then
                psMessage = Resources2.StringTable.GetString2(148748)
                Return False
            End If

            lsGroupCondition = Resources2.StringTable.GetString2(148752)
            lsSQL = Resources2.StringTable.GetString2(148756) & lsGroupCondition
            With lcParameters
                .Clear()
                .Add("paramReservationId", _bookingId)
            End With
            ' Val turns an empty or non-numeric scalar into 0 before CInt, e.g. "3" becomes 3 and
            ' "" becomes 0, so a missing result counts like a zero result.
            liGroupResult = CInt(Val(DatabaseModule.ExecuteScalarString(lsSQL, lcParameters)))

            lsSingleCondition = Resources2.StringTable.GetString2(148764)
            lsSQL = Resources2.StringTable.GetString2(148768) & lsSingleCondition
            With lcParameters
                .Clear()
                .Add("paramReservationId", _bookingId)
            End With
            liSingleResult = CInt(Val(DatabaseModule.ExecuteScalarString(lsSQL, lcParameters)))

            ' When both counts are zero, the reservation is accepted right away, skipping the
            ' remaining rule queries and EvaluateRule.
            If liSingleResult = 0 And liGroupResult = 0 Then
                Return True
            End If
            ' -1 from either count is treated as a blocking result with its own message.
            If liSingleResult = -1 Or liGroupResult = -1 Then
                psMessage = Resources2.StringTable.GetString2(148776)
                Return False
            End If

            lsSQL = Resources2.StringTable.GetString2(148780)
            With lcParameters
                .Clear()
                .Add("paramReservationId", _bookingId)
            End With
            If DatabaseModule.QueryHasRowsWithParameters(lsSQL, lcParameters) Then
                psMessage = Resources2.StringTable.GetString2(148788)
                Return False
            End If

            ' The query text is assembled from three string-table pieces.
            lsSQL = Resources2.StringTable.GetString2(148792)
            lsSQL += Resources2.StringTable.GetString2(148796)
            lsSQL += Resources2.StringTable.GetString2(148800)
            With lcParameters
                .Clear()
                .Add("paramReservationId", _bookingId)
                ' The second parameter's name also comes from the string table, and its value is
                ' "1".
                .Add(Resources2.StringTable.GetString2(148808), CStr(1))
            End With
            If DatabaseModule.QueryHasRowsWithParameters(lsSQL, lcParameters) Then
                psMessage = Resources2.StringTable.GetString2(148812)
                Return False
            End If

            ' lbAllow starts False and is read after EvaluateRule, so the reservation passes only
            ' if it is True at that point.
            _planCalculator.EvaluateRule(lbAllow, _bookingId, iRESERVATION_STATUS_ID)
            If lbAllow Then
                Return True
            End If
            psMessage = Resources2.StringTable.GetString2(148816)
            Return False
        Catch ex As Exception
            ' On an exception psMessage is left as it was and the result is False.
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(148820), ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the picture to AppDataFolder\Images\&lt;bookingId&gt;.jpg, and only when
    ''' _hasPicture is set. An empty picture box writes nothing.
    ''' </summary>
    Private Sub SaveGuestPicture()
        ' The image is copied to the field first, so an empty picture box returns before any
        ' folder or file work.
        _guestImage = picGuestPicture.Image
        If _guestImage Is Nothing Then
            Exit Sub
        End If
        Dim lsImagePath As String = ""
        Dim lsDirectory As String = ""
        Try
            If _hasPicture = True Then


                lsDirectory = AppState.AppDataFolder & "\Images\"
                lsImagePath = lsDirectory & _bookingId & ".jpg"

                If Not IO.Directory.Exists(lsDirectory) Then
                    IO.Directory.CreateDirectory(lsDirectory)
                End If
                ' The old file for this booking is deleted before Save, so if Save then throws, no
                ' picture file remains for the booking.
                If IO.File.Exists(lsImagePath) Then
                    IO.File.Delete(lsImagePath)
                End If
                If Not _guestImage Is Nothing Then
                    _guestImage.Save(lsImagePath)
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + ".pSaveImage", ex.Message, "")
            Exit Sub
        Finally
            _guestImage = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Disables btnSave when the table named by string 148844 has a row for this booking whose
    ''' BillAmount is at or below ContactData(201). E.g. a minimum of 50 and a bill of 40 give a
    ''' count of 1. Nothing here re-enables the button.
    ''' </summary>
    Private Sub DisableSaveWhenBooked()
        Dim ldParams As Dictionary(Of String, String)
        Dim lsQuery As String = ""
        Try
            ldParams = New Dictionary(Of String, String)
            ldParams.Add("@GuestLedgerId", _bookingId)
            ' Val makes a non-numeric setting 0, so then only bills of 0 or less disable Save.
            ldParams.Add("@MinSpent", Val(ContactData(201)))
            lsQuery = Resources2.StringTable.GetString2(148844)
            lsQuery = "SELECT COUNT(*) FROM " & lsQuery & " WHERE GuestLedgerId = @GuestLedgerId AND BillAmount <= @MinSpent"
            If DatabaseModule.ExecuteScalarString(lsQuery, ldParams) > 0 Then
                btnSave.Enabled = False
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + ".pValidateMinSpent" + ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the window title from the WholeGuest, FollowUp, BillingInstruction and
    ''' ConciergeInstruction columns of the booking's GuestLedger row. Each non-empty value is
    ''' appended with its label. E.g. WholeGuest "VIP" and FollowUp "call" give "Guest Operations[
    ''' Note : VIP , FollowUp : call ]".
    ''' </summary>
    Private Sub UpdateWindowTitle()
        Dim ldParams As Dictionary(Of String, String)
        Dim lsSQL As String = ""
        Dim lsTemp As String
        Dim lsFinalMessage As String = ""

        ldParams = Nothing
        lsTemp = ""

        Try
            ldParams = New Dictionary(Of String, String)
            ' Each column is tested twice, first by an unparameterized IS NOT NULL query and then
            ' by a parameterized one, and the scalar is read only when both find a row.
            If DatabaseModule.QueryHasRows("Select WholeGuest From GuestLedger Where GuestLedgerID = " & _bookingId & " AND WholeGuest IS NOT NULL") Then
                lsSQL = "SELECT WholeGuest From GuestLedger WHERE GuestLedgerId = @paramReservationId"
                ldParams.Clear()
                ldParams.Add("@paramReservationId", _bookingId)
                If DatabaseModule.QueryHasRowsWithParameters(lsSQL, ldParams) Then

                    lsTemp = DatabaseModule.ExecuteScalarString(lsSQL, ldParams)
                    If lsTemp <> "" Then
                        lsFinalMessage = "Note : " & lsTemp
                    End If

                End If
            End If

            lsTemp = ""
            If DatabaseModule.QueryHasRows("Select FollowUp From GuestLedger Where GuestLedgerID = " & _bookingId & " AND FollowUp IS NOT NULL") Then
                lsSQL = "SELECT FollowUp From GuestLedger Where GuestLedgerId = @paramReservationId "
                ldParams.Clear()

                ldParams.Add("@paramReservationId", _bookingId)
                If DatabaseModule.QueryHasRowsWithParameters(lsSQL, ldParams) Then

                    lsTemp = DatabaseModule.ExecuteScalarString(lsSQL, ldParams)
                    If lsTemp <> "" Then


                        ' The first non-empty value starts the message, and later ones are joined
                        ' with a comma separator.
                        If lsFinalMessage = "" Then
                            lsFinalMessage = "FollowUp : " & lsTemp

                        Else
                            lsFinalMessage = lsFinalMessage & " , " & "FollowUp : " & lsTemp
                        End If
                    End If
                End If
            End If


            lsTemp = ""
            If DatabaseModule.QueryHasRows("Select BillingInstruction From GuestLedger Where GuestLedgerID = " & _bookingId & " AND BillingInstruction IS NOT NULL") Then

                lsSQL = "SELECT BillingInstruction from GuestLedger WHERE GuestLedgerId = @paramReservationId"
                ldParams.Clear()
                ldParams.Add("@paramReservationId", _bookingId)
                If DatabaseModule.QueryHasRowsWithParameters(lsSQL, ldParams) Then

                    lsTemp = DatabaseModule.ExecuteScalarString(lsSQL, ldParams)
                    If lsTemp <> "" Then


                        If lsFinalMessage = "" Then
                            lsFinalMessage = "BillingInstruction : " & lsTemp
                        Else
                            lsFinalMessage = lsFinalMessage & ", " & "BillingInstruction :" & lsTemp
                        End If
                    End If
                End If
            End If

            lsTemp = ""
            If DatabaseModule.QueryHasRows("Select ConciergeInstruction From GuestLedger Where GuestLedgerID = " & _bookingId & " AND ConciergeInstruction IS NOT NULL") Then
                lsSQL = "SELECT ConciergeInstruction From GuestLedger WHERE GuestLedgerId = @paramReservationId"
                ldParams.Clear()
                ldParams.Add("@paramReservationId", _bookingId)

                If DatabaseModule.QueryHasRowsWithParameters(lsSQL, ldParams) Then
                    lsTemp = DatabaseModule.ExecuteScalarString(lsSQL, ldParams)
                    If lsTemp <> "" Then
                        If lsFinalMessage = "" Then
                            lsFinalMessage = "ConciergeInstruction : " & lsTemp
                        Else
                            lsFinalMessage = lsFinalMessage & ", " & "ConciergeInstruction : " & lsTemp
                        End If
                    End If
                End If
            End If

            lsTemp = ""
            ' Notes are bracketed and appended straight after "Guest Operations" with no space.
            ' With no notes the plain title is set.
            If Len(lsFinalMessage) > 0 Then
                lsFinalMessage = "[ " & lsFinalMessage & " ]"
                Me.Text = "Guest Operations" & lsFinalMessage
                Exit Sub
            End If
            Me.Text = "Guest Operations"
        Catch ex As SqlException
            ' For SQL errors the last query text assigned is logged with the exception, and the
            ' title is left unchanged.
            AppState.HandleError(_errorPrefix + ".pLabelMessage", ex.ToString, lsSQL)
            Exit Sub
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + ".pLabelMessage", ex.ToString, "")
            Exit Sub
        Finally
            ldParams = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Runs when btnStayInformation is clicked, in check-in mode when btnCheckIn is checked and
    ''' otherwise in reservation mode when btnReservation is checked. Each mode loads data for the
    ''' selected row, writes statuses 1 or 2 through CheckInInfoLoader, saves a room allocation and,
    ''' after confirmation, computes totals, prints and saves the record.
    ''' </summary>
    Private Sub ProcessCheckInOrReservation(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStayInformation.Click

        Dim lmResult As MsgBoxResult
        Dim lsDate As DateTime
        Dim ldtOutDate As DateTime
        Dim lddFixedRoomTaxes, lddFixedRoomBillingCharges As Double
        Dim lbStatus As Boolean = False
        Dim liRoomId As Integer
        Dim lcData As Dictionary(Of Integer, String)
        Dim liIndex As Integer
        Dim lcOperations As CheckInInfoLoader
        Dim lsMessage As String = ""
        Try
            ' Without a selected row the loader is never created, so the Finally cleanup is
            ' skipped as well.
            If dgGroupMembers.SelectedRows.Count = 0 Then Exit Sub
            liIndex = dgGroupMembers.SelectedRows(0).Index
            If btnCheckIn.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked Then
                ' A new GUID per click keys every loader call and the stay form, so this click's
                ' working data stays separate; Finally cleans up under the same key.
                GuestId = Guid.NewGuid.ToString
                _selectedIndex = dgGroupMembers.Rows(liIndex).Cells("GuestLedgerId").Value
                lcData = New Dictionary(Of Integer, String)
                lcOperations = New CheckInInfoLoader
                lcOperations.LoadCheckInInfo(_selectedIndex, lcData)
                lcOperations.SendFailureNotice(GuestId)
                lcOperations.SendSuccessNotice(GuestId)
                lcOperations.UpdateStatus(_selectedIndex, GuestId, CStr(1), False)
                lcOperations.WriteLogEntry(_selectedIndex, _selectedReservationId, -1, CDate(dgGroupMembers.Rows(liIndex).Cells(Resources2.StringTable.GetString2(148980)).Value), GuestId, False)
                lcOperations.UpdateStatus(_selectedIndex, 1, GuestId)
                lcOperations.UpdateStatus2(_selectedIndex, 1, GuestId)
                lcOperations.UpdateRecordStatus(GuestId, _selectedIndex, 1)
                lcOperations.LogEvent(GuestId, _selectedIndex, 1)
                lcOperations.SaveRoomRecord(_selectedIndex, GuestId, CStr(1), False, CDate(dgGroupMembers.Rows(liIndex).Cells("AvailableArrival").Value), CDate(dgGroupMembers.Rows(liIndex).Cells("AvailableDeparture").Value), False,
                    CDate(dgGroupMembers.Rows(liIndex).Cells("InDate").Value), CDate(dgGroupMembers.Rows(liIndex).Cells("OutDate").Value), True)

                ' ldtOutDate holds the arrival (InDate) and lsDate the departure (OutDate); they
                ' feed SetArrivalDate, SetDepartureDate and the date fields below.
                ldtOutDate = dgGroupMembers.Rows(liIndex).Cells("InDate").Value
                lsDate = CDate(dgGroupMembers.Rows(liIndex).Cells("OutDate").Value)

                ' The My.Forms default instance is configured through its setters before
                ' ValidateInput and SaveChanges. Setting the local to Nothing afterwards only
                ' drops this reference.
                Dim rcAttachRoomToReservation As StayAllocationForm = My.Forms.StayAllocationForm
                rcAttachRoomToReservation.SetUniqueId(GuestId)
                rcAttachRoomToReservation.SetUnitText(dgGroupMembers.Rows(liIndex).Cells("RoomNumber").Value.ToString)
                rcAttachRoomToReservation.SetUnitId(dgGroupMembers.Rows(liIndex).Cells("RoomTypeId").Value)
                ' GetUnitId() is concatenated into the query text as the RoomNumber value for both
                ' lookups.
                rcAttachRoomToReservation.SetAdults(DatabaseModule.QueryString("Select RoomId From Rooms where RoomNumber = " & rcAttachRoomToReservation.GetUnitId()))
                rcAttachRoomToReservation.SetKids(DatabaseModule.QueryString("Select BedId From Rooms where RoomNumber = " & rcAttachRoomToReservation.GetUnitId()))
                rcAttachRoomToReservation.SetChildren(dgGroupMembers.Rows(liIndex).Cells("BedTypeId").Value)
                rcAttachRoomToReservation.SetStatus(1)
                rcAttachRoomToReservation.SetPartyHasUnitId(_selectedIndex)
                rcAttachRoomToReservation.SetPartyMainId(-1)
                rcAttachRoomToReservation.SetReservationId(_groupId)
                rcAttachRoomToReservation.SetArrivalDate(ldtOutDate)
                rcAttachRoomToReservation.SetDepartureDate(lsDate)
                ' AndAlso runs SaveChanges only after ValidateInput passes. Otherwise liRoomId
                ' stays 0 and becomes SortOrder below.
                If rcAttachRoomToReservation.ValidateInput() AndAlso rcAttachRoomToReservation.SaveChanges() Then
                    liRoomId = rcAttachRoomToReservation.GetUnitId()
                End If
                rcAttachRoomToReservation = Nothing
                ' When CanAccessTable is False nothing is printed or saved, but Finally still runs
                ' its cleanup.
                If lcOperations.CanAccessTable(GuestId) Then
                    lsMessage = "Guest " & lcData(4) & " " & lcData(6)

                    lmResult = zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(149036), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                    If lmResult = MsgBoxResult.Yes Then
                        lcOperations.SortOrder = liRoomId
                        lcOperations.CompanyId = _selectedIndex
                        lcOperations.LoadPaymentMaps(ldtOutDate, lsDate)
                        ' Arrival and departure are each passed twice, as the start and end of
                        ' one-day ranges.
                        lcOperations.BuildStatistics(GuestId, 0, ldtOutDate, ldtOutDate, lsDate, lsDate, True, False, False, "", -1, False, Nothing)
                        lcOperations.ExportReport(GuestId, True, False, "", -1, False, Nothing)
                        ' Both amounts start at 0 and are read after LoadValues into fields 107,
                        ' 108 and 128.
                        lcOperations.LoadValues(GuestId, lddFixedRoomTaxes, lddFixedRoomBillingCharges)
                        With lcData
                            .Item(100) = CStr(CInt(dgGroupMembers.Rows(liIndex).Cells("GuestLedgerId").Value))
                            .Item(96) = DateFormatting.FormatDateRange(ldtOutDate, ldtOutDate)
                            .Item(98) = DateFormatting.FormatDateRange(lsDate, lsDate)
                            .Item(161) = DateFormatting.FormatDateRange(ldtOutDate, ldtOutDate)
                            .Item(162) = DateFormatting.FormatDateRange(lsDate, lsDate)
                            .Item(107) = CStr(lddFixedRoomTaxes)
                            .Item(108) = CStr(lddFixedRoomBillingCharges)
                            ' Field 128 is taxes + charges + field 109 + field 110 - field 112 -
                            ' field 113, e.g. 20 + 100 + 5 + 0 - 10 - 0 = 115. A missing key or a
                            ' non-numeric value throws and ends in the Catch.
                            .Item(128) = CStr(lddFixedRoomTaxes + lddFixedRoomBillingCharges + CDbl(.Item(109)) + CDbl(.Item(110)))
                            .Item(128) = CStr(CDbl(.Item(128)) - CDbl(.Item(112)) - CDbl(.Item(113)))
                        End With

                        ' The report form receives the updated data and prints it before the record
                        ' is saved.
                        My.Forms.RegistrationPrint.SetReportType(-1)
                        ' The record id given to the report is _selectedReservationId even in
                        ' check-in mode.
                        My.Forms.RegistrationPrint.SetRecordId(_selectedReservationId)
                        My.Forms.RegistrationPrint.Fields = lcData
                        My.Forms.RegistrationPrint.PrintReport()
                        lbStatus = lcOperations.SaveRecord(lcData, GuestId, 10)
                        ' The grid is reloaded only after a confirmed save, so the member's new
                        ' state shows.
                        Call RefreshGroupMembers()
                    End If

                    ' Leaves check-in mode here, and Finally still runs.
                    Exit Sub
                End If
            ElseIf btnReservation.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked Then
                GuestId = Guid.NewGuid.ToString
                ' Reservation mode keys its loader calls to the AssociateId cell instead of
                ' GuestLedgerId.
                _selectedReservationId = dgGroupMembers.Rows(liIndex).Cells("AssociateId").Value
                lcData = New Dictionary(Of Integer, String)
                lcOperations = New CheckInInfoLoader
                lcOperations.LoadCheckInInfo2(_selectedReservationId, lcData)
                lcOperations.SendFailureNotice(GuestId)
                lcOperations.SendSuccessNotice(GuestId)
                lcOperations.UpdateStatus(_selectedReservationId, GuestId, CStr(2), False)
                ' -1 in the ledger position marks this log entry as reservation-based, in contrast
                ' to the check-in call.
                lcOperations.WriteLogEntry(-1, _selectedReservationId, -1, CDate(dgGroupMembers.Rows(liIndex).Cells(Resources2.StringTable.GetString2(149048)).Value), GuestId, False)
                lcOperations.UpdateStatus(_selectedReservationId, 2, GuestId)
                lcOperations.UpdateStatus2(_selectedReservationId, 2, GuestId)
                lcOperations.UpdateRecordStatus(GuestId, _selectedReservationId, 2)
                lcOperations.LogEvent(GuestId, _selectedReservationId, 2)
                ' Here FromDate and ToDate come first and AvailableArrival and AvailableDeparture
                ' second, the reverse of check-in mode.
                lcOperations.SaveRoomRecord(_selectedReservationId, GuestId, CStr(2), False, CDate(dgGroupMembers.Rows(liIndex).Cells("FromDate").Value), CDate(dgGroupMembers.Rows(liIndex).Cells("ToDate").Value), False,
                    CDate(dgGroupMembers.Rows(liIndex).Cells("AvailableArrival").Value), CDate(dgGroupMembers.Rows(liIndex).Cells("AvailableDeparture").Value), True)
                ldtOutDate = CDate(dgGroupMembers.Rows(liIndex).Cells("FromDate").Value)
                lsDate = CDate(dgGroupMembers.Rows(liIndex).Cells("ToDate").Value)

                Dim rcAttachRoomToReservation As StayAllocationForm = My.Forms.StayAllocationForm
                rcAttachRoomToReservation.SetUniqueId(GuestId)
                rcAttachRoomToReservation.SetUnitText(dgGroupMembers.Rows(liIndex).Cells("RoomNumber").Value.ToString)
                rcAttachRoomToReservation.SetUnitId(dgGroupMembers.Rows(liIndex).Cells("RoomTypeId").Value)
                rcAttachRoomToReservation.SetAdults(DatabaseModule.QueryString("Select RoomId From Rooms where RoomNumber = " & rcAttachRoomToReservation.GetUnitId()))
                rcAttachRoomToReservation.SetKids(DatabaseModule.QueryString("Select BedId From Rooms where RoomNumber = " & rcAttachRoomToReservation.GetUnitId()))
                rcAttachRoomToReservation.SetChildren(dgGroupMembers.Rows(liIndex).Cells("BedTypeId").Value)
                rcAttachRoomToReservation.SetStatus(2)
                ' The party ids are swapped compared with check-in: the unit id is -1 and the main
                ' id carries the reservation.
                rcAttachRoomToReservation.SetPartyHasUnitId(-1)
                rcAttachRoomToReservation.SetPartyMainId(_selectedReservationId)
                rcAttachRoomToReservation.SetReservationId(_groupId)
                rcAttachRoomToReservation.SetArrivalDate(ldtOutDate)
                rcAttachRoomToReservation.SetDepartureDate(lsDate)
                If rcAttachRoomToReservation.ValidateInput() AndAlso rcAttachRoomToReservation.SaveChanges() Then
                    liRoomId = rcAttachRoomToReservation.GetUnitId()
                End If
                rcAttachRoomToReservation = Nothing

                If lcOperations.CanAccessTable(GuestId) Then
                    lsMessage = "This Reservation has beed assigned to  rooms of  " & lcData(4) & " " & lcData(6)


                    lmResult = zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(149104), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                    If lmResult = MsgBoxResult.Yes Then
                        lcOperations.SortOrder = liRoomId
                        ' CompanyId is -1 in this mode, and the reservation id goes to HoverIndex
                        ' instead.
                        lcOperations.CompanyId = -1
                        lcOperations.HoverIndex = _selectedReservationId
                        lcOperations.LoadPaymentMaps(ldtOutDate, lsDate)
                        lcOperations.BuildStatistics(GuestId, 0, ldtOutDate, ldtOutDate, lsDate, lsDate, True, False, False, "", -1, False, Nothing)
                        lcOperations.ExportReport(GuestId, True, False, "", -1, False, Nothing)
                        lcOperations.LoadValues(GuestId, lddFixedRoomTaxes, lddFixedRoomBillingCharges)
                        With lcData
                            ' Field 136 is reformatted in place before the other date fields are
                            ' written.
                            .Item(136) = DateFormatting.FormatDate(lcData(136), False, True, True)
                            .Item(100) = CStr(CInt(dgGroupMembers.Rows(liIndex).Cells("GuestLedgerId").Value))
                            .Item(96) = DateFormatting.FormatDateRange(ldtOutDate, ldtOutDate)
                            .Item(98) = DateFormatting.FormatDateRange(lsDate, lsDate)
                            .Item(161) = DateFormatting.FormatDateRange(ldtOutDate, ldtOutDate)
                            .Item(162) = DateFormatting.FormatDateRange(lsDate, lsDate)
                            .Item(107) = CStr(lddFixedRoomTaxes)
                            .Item(108) = CStr(lddFixedRoomBillingCharges)
                            .Item(128) = CStr(lddFixedRoomTaxes + lddFixedRoomBillingCharges + CDbl(.Item(109)) + CDbl(.Item(110)))
                            .Item(128) = CStr(CDbl(.Item(128)) - CDbl(.Item(112)) - CDbl(.Item(113)))
                        End With

                        My.Forms.RegistrationPrint.SetReportType(-1)
                        My.Forms.RegistrationPrint.SetRecordId(_selectedReservationId)
                        My.Forms.RegistrationPrint.Fields = lcData
                        My.Forms.RegistrationPrint.PrintReport()
                        ' Reservations are saved through SaveCheckInRecord with 7, whereas
                        ' check-in uses SaveRecord with 10.
                        lbStatus = lcOperations.SaveCheckInRecord(lcData, GuestId, 7)
                        Call RefreshGroupMembers()
                    End If
                End If
            End If


        Catch ex As Exception
            ' Exit Sub inside Catch still runs Finally.
            AppState.HandleError(_errorPrefix + ".pCheckInOut", ex.Message, "")
            Exit Sub
        Finally
            ' Cleanup runs after success, failure, an early exit or a declined prompt, but only
            ' once a loader has been created.
            If lcOperations IsNot Nothing Then
                lcOperations.SendFailureNotice(GuestId)
                lcOperations.RunNonQuery(GuestId)
                lcOperations.UpdatePayments(GuestId, 0, Nothing, Nothing)
                lcOperations.SendRequest(GuestId)
                lcOperations.DeleteByCode(GuestId)
                lcOperations.RunStatement(GuestId)
                lcOperations.SendStatusRequest(GuestId, False)
                lcOperations = Nothing
            End If
        End Try
    End Sub

End Class
