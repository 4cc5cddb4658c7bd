' Lists unposted bookings in two grids and lets the user post, reassign or delete them. Every
' refresh goes through LoadKryptonDataGridView, which rebinds both grids from two table-valued
' functions, hides the ID and code columns, sets headers, turns engine codes into display names
' and updates tab captions and record counts. Posting reads the selected tblbooking row into the
' form's fields, passes them to ReservationForm through its setters, and then writes any pending
' unit type back. The field state loaded there (reservation ID, dates, guest and address fields)
' is what PostBookingRecord, SaveBookingGuests and UpdateSubFolioFromRoom read. SaveBookingGuests
' also sets the booking GUID that PostBookingRecord sends, so it has to run before the save.
Imports System.Data.SqlClient
Imports ELTETIX.Libraries.Enumerations

''' <summary>
''' Form whose private fields carry one booking between handlers: btnPost_Click fills them from
''' tblbooking, and the save and copy methods read them afterwards.
''' </summary>
Public Class UnitTypeBookingForm
    ''' <summary>
    ''' Prefix for the location string passed to AppState.HandleError; each handler appends ":" and
    ''' its own name.
    ''' </summary>
    Dim strModuleID As String = "Unposted_Wakeup_Call.vb"
    Dim boolFromProcessDate As Boolean
    Dim SerialID As String = ""
    Dim IsPostNow As String = ""
    Dim startdate As DateTime
    Dim nCRSReservationID As Integer = -1
    Dim enddate As DateTime
    Dim departuredate As DateTime
    ''' <summary>
    ''' Default of 2 units applies only until btnPost_Click overwrites it with the booking's qty
    ''' column.
    ''' </summary>
    Dim iNumOfUnit As Integer = 2
    ''' <summary>
    ''' Default unit index of 1, replaced by the booking's unitindexid column on post.
    ''' </summary>
    Dim iUnitIndex As Integer = 1
    Dim strModuleName As String = "[Unposted_Wakeup_Call]"
    Dim dblExtraFees As Double
    Dim dblChildrateamt As Double
    Dim dblroomrateamt As Double
    Dim dblExtraadultrateamt As Double
    Dim dblRoomTaxes As Double
    Dim dblDiscountAmt As Double
    Dim dblDepositAmt As Double

    Dim strWholeDays As String = ""
    Dim strMainCreditCardHolder As String = ""
    Dim strMainCreditCardNumber As String = ""
    Dim strMainCreditType As String = ""
    Dim strGuestNote As String = ""
    Dim strContactAddress As String = ""
    Dim strGuestReference As String = ""
    Dim strContactEmail As String = ""
    Dim strContactPhone As String = ""
    Dim strContactMobile As String = ""
    ''' <summary>
    ''' Has no initializer, so it holds Nothing until a booking row is loaded, unlike the other
    ''' string fields, which start as empty strings.
    ''' </summary>
    Dim strContactFax As String
    Dim strFirstName As String = ""
    Dim strLastName As String = ""
    Dim strMiddleName As String = ""
    Dim strSubPay As String = ""
    Dim iRoomNum As Integer = 0
    Dim iRatePackageOccupancyCount As Integer
    Dim strAddress As String = ""
    Dim strCity As String = ""
    Dim strState As String = ""
    Dim strZipCode As String = ""
    Dim strCountry As String = ""
    Dim strComment As String = ""
    Dim iEmployeeProfileID As Integer
    Dim iUserProfileID As Integer
    Dim iPackageID As Integer
    ''' <summary>
    ''' -1 until btnPost_Click reads a reservation ID from the grid. SaveBookingGuests and
    ''' UpdateSubFolioFromRoom use it as their query key, so they act on the last posted booking.
    ''' </summary>
    Dim iReservationID As Integer = -1
    Dim iCRSID As Integer
    Dim strCoRowID As String = ""
    Dim boolShowAll As Boolean = False
    Dim strBookingGuid As String = ""
    ''' <summary>
    ''' Starts at -1. btnPost_Click writes it to tblbooking only when it is greater than 0, then
    ''' resets it to 0, so each pending value is applied to one posted booking at most.
    ''' </summary>
    Dim iPendingUnitTypeID As Integer = -1

    ''' <summary>
    ''' Returns the unit type waiting to be applied by the next post; -1 or 0 means none.
    ''' </summary>
    Public Function GetPendingUnitTypeId() As Integer
        Return iPendingUnitTypeID
    End Function

    ''' <summary>
    ''' Stores a unit type for btnPost_Click to write to the posted booking. Any value of 0 or less
    ''' is ignored there.
    ''' </summary>
    Public Sub SetPendingUnitTypeId(ByVal value As Integer)
        iPendingUnitTypeID = value
    End Sub

#Region "Wakeup"
    ''' <summary>
    ''' Prepares the form, binds both grids and picks the starting tab: the with-unit-type page if
    ''' it has rows, otherwise the without page if it has rows, and otherwise the with-unit-type
    ''' page again.
    ''' </summary>
    Private Sub Unposted_Wakeup_Call_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strmethodname As String = ""
        Try

            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome

            ' Labels are rewritten before binding. LoadKryptonDataGridView rewrites the tab
            ' captions and calls LoadLabel again at its end.
            LoadLabel()
            LoadCombo()
            ' Only Checked and Unchecked are handled; an indeterminate check box leaves the
            ' pickers as the designer set them. chkDate_CheckedChanged repeats this rule later.
            If Me.chkDate.CheckState = CheckState.Checked Then
                Me.dtpFromDate.Enabled = True
                Me.dtpToDate.Enabled = True
            ElseIf Me.chkDate.CheckState = CheckState.Unchecked Then
                Me.dtpFromDate.Enabled = False
                Me.dtpToDate.Enabled = False
            End If
            ' Reset before the first bind, so the first load always sends the @sUserID argument.
            boolShowAll = False

            LoadKryptonDataGridView()

            ' Changing SelectedPage raises nvUnpostedBookings_SelectedPageChanged, which enables
            ' the matching buttons and resets the record-count heading for that tab.
            If dgList.RowCount > 0 Then
                nvUnpostedBookings.SelectedPage = tbpBookingWithUnitType
            Else
                If dgListWithout.RowCount > 0 Then
                    nvUnpostedBookings.SelectedPage = tbpBookingWithoutUnitType
                Else
                    nvUnpostedBookings.SelectedPage = tbpBookingWithUnitType
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(strModuleID + ":Load", ex.Message, "")
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Replaces every case-sensitive "Unit" in the four captions with AppState.AppName. For
    ''' example, with AppName "Room", the caption "Booking With Unit Type (3)" becomes "Booking With
    ''' Room Type (3)". Captions with no "Unit" are left unchanged.
    ''' </summary>
    Private Sub LoadLabel()

        Me.lblUnitTypeID.Text = Replace(Me.lblUnitTypeID.Text, "Unit", AppState.AppName)
        Me.btnUpdateUnitType.Text = Replace(Me.btnUpdateUnitType.Text, "Unit", AppState.AppName)
        Me.tbpBookingWithUnitType.Text = Replace(Me.tbpBookingWithUnitType.Text, "Unit", AppState.AppName)
        Me.tbpBookingWithoutUnitType.Text = Replace(Me.tbpBookingWithoutUnitType.Text, "Unit", AppState.AppName)

    End Sub

    ''' <summary>
    ''' Fills the unit type filter with tblUnitType rows whose RateTypeID is 0, in rowid order.
    ''' LoadKryptonDataGridView treats index 0 as no filter.
    ''' </summary>
    Private Sub LoadCombo()
        Dim strSQL As String = ""
        Try
            'Unit Type
            strSQL = "Select UnitTypeID,[Type] From tblUnitType Where RateTypeID=0 order by rowid"
            ' An SQL or binding error is reported through HandleError and leaves the combo empty.
            DatabaseModule.BindLookupControl(strSQL, cboUnitType, False, True)
        Catch ex As Exception
            AppState.HandleError(strModuleID + ":LoadCombo", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Rebinds both grids with the current filter controls; the date and unit type filters take
    ''' effect only here or on the show-all toggle.
    ''' </summary>
    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        Try
            LoadKryptonDataGridView()
        Catch ex As Exception
            AppState.HandleError(strModuleID + ":btnFind_Click", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Rebinds both grids. The function calls are built as text with positional arguments after a
    ''' leading empty string. Hidden columns, headers, widths and engine names are then set by fixed
    ''' column index, so a change to the functions' column order changes what every index below
    ''' refers to.
    ''' </summary>
    Private Sub LoadKryptonDataGridView()
        Dim oParam As Dictionary(Of String, String)

        Try
            Dim strSQL As String
            oParam = New Dictionary(Of String, String)
            'UNIT TYPE
            strSQL = "SELECT *  FROM dbo.FNGetUnpostedBookingWithUnitType('' "

            ' Index 0 means no unit type filter, so the first combo entry is never sent as a
            ' value.
            If Me.cboUnitType.SelectedIndex > 0 Then
                strSQL += ",@iUnitTypeID"
                oParam.Add("@iUnitTypeID", CStr(cboUnitType.SelectedValue))
            End If
            If Me.chkDate.CheckState = CheckState.Checked Then
                strSQL += ",@dtFrom,@dtTo"
                ' Dates go to the function as text formatted by DateFormatting.FormatDate, not as
                ' DateTime parameters.
                oParam.Add("@dtFrom", DateFormatting.FormatDate(CStr(dtpFromDate.Value), False, True, True))
                oParam.Add("@dtTo", DateFormatting.FormatDate(CStr(dtpToDate.Value), False, True, True))
            End If
            If Not boolShowAll Then
                strSQL += ",@sUserID"
                ' Despite its name, this parameter receives AppState.ReferenceDate formatted the
                ' same way as the date filters.
                oParam.Add("@sUserID", DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
            End If
            strSQL += ")"

            DatabaseModule.BindGridWithParameters(strSQL, dgList, oParam, False)

            ' Column 0 holds the reservation ID that btnPost_Click and btnDelete_Click read, and
            ' column 6 holds the engine code that the loop below maps, so both must stay in place
            ' even though they are hidden.
            dgList.Columns(0).Visible = False
            dgList.Columns(6).Visible = False
            dgList.Columns(9).Visible = False
            ' Chr(10) & Chr(13) splits each header into two lines, e.g. "Arrival" over "Date".
            dgList.Columns(1).HeaderText = AppState.MessageTokenOne & Chr(10) & Chr(13) & "Name"
            dgList.Columns(5).HeaderText = AppState.AppName & " " & Chr(10) & Chr(13) & "Type"
            dgList.Columns(2).HeaderText = "Arrival" + Chr(10) + Chr(13) + "Date"
            dgList.Columns(3).HeaderText = "Departure" + Chr(10) + Chr(13) + "Date"
            dgList.Columns(4).HeaderText = "Departure" + Chr(10) + Chr(13) + "Time"
            dgList.Columns(10).HeaderText = "Created" + Chr(10) + Chr(13) + "Date"
            dgList.Columns(7).HeaderText = "CRS" + Chr(10) + Chr(13) + "Engine"
            dgList.Columns(8).HeaderText = AppState.CurrencySymbol
            dgList.Columns(1).Width = 90
            dgList.Columns(3).Width = 75
            dgList.Columns(4).Width = 75
            dgList.Columns(2).Width = 75
            dgList.Columns(5).Width = 80
            dgList.Columns(7).Width = 80
            dgList.Columns(8).Width = 80
            ' Column 10 is sized last so it takes the width left over after the fixed widths
            ' above.
            dgList.Columns(10).Width = SalesHelpers.CalculateGridRemainingWidth(dgList, 10, 9)

            'Column 6 : CRS engine ID, column 7 : CRS engine name
            Dim i As Integer = 0
            ' Column 7 is overwritten row by row by comparing the hidden code with each CRSEngine
            ' value in turn. A code that matches none keeps the text the function returned.
            For i = 0 To dgList.RowCount - 1
                If dgList.Item(6, i).Value = CRSEngine.GLE Then
                    dgList.Item(7, i).Value = "Genesys"
                ElseIf dgList.Item(6, i).Value = CRSEngine.Synxis Then
                    dgList.Item(7, i).Value = "Synxis"
                ElseIf dgList.Item(6, i).Value = CRSEngine.INN Then
                    dgList.Item(7, i).Value = "Inncontrol"
                ElseIf dgList.Item(6, i).Value = CRSEngine.Cloud Then
                    dgList.Item(7, i).Value = "Centrix"
                ElseIf dgList.Item(6, i).Value = CRSEngine.ZALDETIAReservation Then
                    dgList.Item(7, i).Value = "ZALDETIAReservation"
                ElseIf dgList.Item(6, i).Value = CRSEngine.AR5 Then
                    dgList.Item(7, i).Value = "AR5"
                ElseIf dgList.Item(6, i).Value = CRSEngine.IHG Then
                    dgList.Item(7, i).Value = "IHG"
                ElseIf dgList.Item(6, i).Value = CRSEngine.Reznet Then
                    dgList.Item(7, i).Value = "Reznet"
                ElseIf dgList.Item(6, i).Value = CRSEngine.OnLine Then
                    dgList.Item(7, i).Value = "ReservationOnline"
                ElseIf dgList.Item(6, i).Value = CRSEngine.ThinkConnect Then
                    dgList.Item(7, i).Value = "ThinkConnect"
                ElseIf dgList.Item(6, i).Value = CRSEngine.ZALDETIAReservationRede Then
                    dgList.Item(7, i).Value = "ZALDETIAReservationRede"
                End If
            Next

            ' Clears the row the grid selects after binding, so Post and Delete do nothing until
            ' the user picks a row.
            If dgList.RowCount > 0 Then
                dgList.SelectedRows(0).Selected = False
            End If
            ' This heading is rewritten again after the second grid is bound and once more by tab
            ' index, so only the last assignment is seen.
            hgBottom.ValuesSecondary.Heading = dgList.RowCount & " Record(s)"
            dgList.SelectionMode = DataGridViewSelectionMode.FullRowSelect

            ' The second function takes the same arguments minus the unit type, in the same order:
            ' date range, then user.
            strSQL = "SELECT *  FROM dbo.FNGetUnpostedBookingWithManyUnitType('' "
            ' The dictionary is reused, so the first query's parameters must be removed before the
            ' second bind.
            oParam.Clear()
            If Me.chkDate.CheckState = CheckState.Checked Then
                strSQL += ",@dtFrom,@dtTo"
                oParam.Add("@dtFrom", DateFormatting.FormatDate(CStr(dtpFromDate.Value), False, True, True))
                oParam.Add("@dtTo", DateFormatting.FormatDate(CStr(dtpToDate.Value), False, True, True))
            End If
            If Not boolShowAll Then
                strSQL += ",@sUserID"
                oParam.Add("@sUserID", DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
            End If
            strSQL += ")"

            DatabaseModule.BindGridWithParameters(strSQL, dgListWithout, oParam, False)
            ' Columns 5 and 10 are also hidden here. Column 9 stays in the data because
            ' btnUpdateUnitType_Click reads it, together with the ID in column 0 and the code in
            ' column 6.
            dgListWithout.Columns(0).Visible = False
            dgListWithout.Columns(6).Visible = False
            dgListWithout.Columns(9).Visible = False
            dgListWithout.Columns(5).Visible = False
            dgListWithout.Columns(10).Visible = False
            dgListWithout.Columns(1).HeaderText = AppState.MessageTokenOne & Chr(10) & Chr(13) & "Name"
            dgListWithout.Columns(5).HeaderText = AppState.AppName & " " & Chr(10) & Chr(13) & "Type"
            dgListWithout.Columns(2).HeaderText = "Arrival" + Chr(10) + Chr(13) + "Date"
            dgListWithout.Columns(3).HeaderText = "Departure" + Chr(10) + Chr(13) + "Date"
            dgListWithout.Columns(4).HeaderText = "Departure" + Chr(10) + Chr(13) + "Time"
            dgListWithout.Columns(7).HeaderText = "CRS" + Chr(10) + Chr(13) + "Engine"
            dgListWithout.Columns(8).HeaderText = AppState.CurrencySymbol
            dgListWithout.Columns(1).Width = 100
            dgListWithout.Columns(3).Width = 80
            dgListWithout.Columns(4).Width = 80
            dgListWithout.Columns(2).Width = 80
            dgListWithout.Columns(7).Width = 100
            ' Column 8 is sized last to fill the remaining width.
            dgListWithout.Columns(8).Width = SalesHelpers.CalculateGridRemainingWidth(dgListWithout, 8, 9)

            i = 0
            For i = 0 To dgListWithout.RowCount - 1
                If dgListWithout.Item(6, i).Value = CRSEngine.GLE Then
                    dgListWithout.Item(7, i).Value = "Genesys"
                ElseIf dgListWithout.Item(6, i).Value = CRSEngine.Synxis Then
                    dgListWithout.Item(7, i).Value = "Synxis"
                ElseIf dgListWithout.Item(6, i).Value = CRSEngine.INN Then
                    dgListWithout.Item(7, i).Value = "Inncontrol"
                ElseIf dgListWithout.Item(6, i).Value = CRSEngine.Cloud Then
                    dgListWithout.Item(7, i).Value = "Centrix"
                ElseIf dgListWithout.Item(6, i).Value = CRSEngine.ZALDETIAReservation Then
                    dgListWithout.Item(7, i).Value = "ZALDETIAReservation"
                ElseIf dgListWithout.Item(6, i).Value = CRSEngine.AR5 Then
                    dgListWithout.Item(7, i).Value = "AR5"
                ElseIf dgListWithout.Item(6, i).Value = CRSEngine.IHG Then
                    dgListWithout.Item(7, i).Value = "IHG"
                ElseIf dgListWithout.Item(6, i).Value = CRSEngine.Reznet Then
                    dgListWithout.Item(7, i).Value = "Reznet"
                ElseIf dgListWithout.Item(6, i).Value = CRSEngine.OnLine Then
                    dgListWithout.Item(7, i).Value = "ReservationOnline"
                ElseIf dgListWithout.Item(6, i).Value = CRSEngine.ThinkConnect Then
                    dgListWithout.Item(7, i).Value = "ThinkConnect"
                ElseIf dgListWithout.Item(6, i).Value = CRSEngine.ZALDETIAReservationRede Then
                    dgListWithout.Item(7, i).Value = "ZALDETIAReservationRede"
                End If
            Next

            If dgListWithout.RowCount > 0 Then
                dgListWithout.SelectedRows(0).Selected = False
            End If
            hgBottom.ValuesSecondary.Heading = dgListWithout.RowCount & " Record(s)"
            dgListWithout.SelectionMode = DataGridViewSelectionMode.FullRowSelect

            ' Tab index 0 is the with-unit-type page; the heading shows the count for whichever
            ' tab is active.
            If nvUnpostedBookings.SelectedIndex = 0 Then
                hgBottom.ValuesSecondary.Heading = dgList.RowCount & " Record(s)"
            Else
                hgBottom.ValuesSecondary.Heading = dgListWithout.RowCount & " Record(s)"
            End If

            ' Counts are put into the captions with "Unit" still in them; LoadLabel then swaps in
            ' AppName. For example, 4 rows gives "Booking With Unit Type (4)", which LoadLabel
            ' then rewrites.
            tbpBookingWithUnitType.Text = "Booking With Unit Type (" + CStr(dgList.Rows.Count) + ")"
            tbpBookingWithoutUnitType.Text = "Booking Without Unit Type (" + CStr(dgListWithout.Rows.Count) + ")"
            LoadLabel()
        Catch ex As Exception
            AppState.HandleError(strModuleID + ":LoadKryptonDataGridView", ex.Message, "")
        Finally
            ' Runs even when binding throws, so the parameter dictionary is released on both
            ' paths.
            oParam = Nothing
        End Try
    End Sub

    Private Sub dgList_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgList.ColumnHeaderMouseClick
        If e.RowIndex = -1 Then Return
        Me.cboUnitType.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Acts only when exactly one row is selected. It re-reads that booking from tblbooking, copies
    ''' every column into the form fields, passes them to ReservationForm, and after that form
    ''' returns applies any pending unit type. If the row no longer exists in tblbooking, the user
    ''' gets "No row is selected."
    ''' </summary>
    Private Sub btnPost_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPost.Click

        If dgList.SelectedRows.Count = 0 Then Return
        Dim boolNoSelected As Boolean
        Dim dbcommand As SqlCommand = Nothing
        Dim dbDataReader As SqlDataReader = Nothing
        Dim diffT As Integer = -1
        Dim EmployeeProfileID, UserProfileID As Integer
        Dim strReservationGuid As String
        Dim strSql As String = ""
        strReservationGuid = ""
        boolNoSelected = False
        EmployeeProfileID = -1
        UserProfileID = -1

        Try
            Dim checkInLoader As CheckInInfoLoader
            Dim cmdUpdate As SqlCommand
            ' A multi-row selection falls through without doing anything or showing a message.
            If dgList.SelectedRows.Count = 1 Then

                ' Hidden column 0 of the with-unit-type grid is the reservation ID; it is stored
                ' in the field so the later methods use the same booking.
                iReservationID = CInt(dgList.SelectedRows(0).Cells(0).Value)

                strSql = "Select * from dbo.tblbooking where reservationid = @ReservationID"
                dbcommand = New SqlCommand(strSql, AppState.DbConnection)
                dbcommand.Parameters.AddWithValue("@ReservationID", iReservationID)
                ' The reader uses the shared AppState.DbConnection. It is closed before
                ' ReservationForm opens, so other commands can use the same connection while that
                ' form is shown.
                dbDataReader = dbcommand.ExecuteReader
                If dbDataReader.HasRows Then
                    dbDataReader.Read()

                    ' CDate, CInt and CStr throw on a DBNull value, so a NULL in any of these
                    ' columns aborts the post into the Catch block, with the fields read so far
                    ' already overwritten.
                    startdate = CDate(dbDataReader("StartDate"))
                    enddate = CDate(dbDataReader("EndDate"))
                    departuredate = CDate(dbDataReader("DepartureDate"))
                    iRoomNum = CInt(dbDataReader("RoomNum"))
                    iCRSID = CInt(dbDataReader("CRSid"))
                    iNumOfUnit = CInt(dbDataReader("qty"))
                    iUnitIndex = CInt(dbDataReader("unitindexid"))
                    dblroomrateamt = CDbl(dbDataReader("amountroom"))
                    dblChildrateamt = CDbl(dbDataReader("ChildAmt"))
                    iRatePackageOccupancyCount = CInt(dbDataReader("RatePackageOccupancyCount"))
                    strFirstName = CStr(dbDataReader("FirstName"))
                    strLastName = CStr(dbDataReader("LastName"))
                    strMiddleName = CStr(dbDataReader("MiddleName"))
                    strAddress = CStr(dbDataReader("Address"))
                    strCity = CStr(dbDataReader("City"))
                    strState = CStr(dbDataReader("State"))
                    strZipCode = CStr(dbDataReader("ZipCode"))
                    strCountry = CStr(dbDataReader("Country"))
                    strComment = CStr(dbDataReader("Comment"))
                    iEmployeeProfileID = CInt(dbDataReader("EmployeeProfileID"))
                    iUserProfileID = CInt(dbDataReader("UserProfileID"))
                    strCoRowID = CStr(dbDataReader("CoRowID"))
                    iPackageID = CInt(dbDataReader("ratetypeid"))
                    strGuestNote = CStr(dbDataReader("GuestNote"))
                    strGuestReference = CStr(dbDataReader("GuestReference"))
                    strContactEmail = CStr(dbDataReader("Email"))
                    strContactPhone = CStr(dbDataReader("Phone"))
                    strContactFax = CStr(dbDataReader("Fax"))
                    strContactMobile = CStr(dbDataReader("Mobile"))
                    strContactAddress = CStr(dbDataReader("ContactAddress"))
                    dbDataReader.Close()

                    checkInLoader = New CheckInInfoLoader
                    ' The values are handed over through ReservationForm's setters, using their
                    ' names as they stand. The full name is joined with single spaces, so an empty
                    ' middle name gives two spaces: "Ann", "", "Lee" becomes "Ann  Lee".
                    With My.Forms.ReservationForm
                        .ConfirmationNo = ""
                        .SetInt14(iCRSID)
                        .SetInt7(3)
                        .SetInt12(iNumOfUnit)
                        .SetInt11(iUnitIndex)
                        .SetText6(strCity)
                        .SetText8(strZipCode)
                        .SetText5(strAddress)
                        .SetText7(strState)
                        .SetText9(strCountry)
                        .SetInt9(iPackageID)
                        .SetAmount3(dblChildrateamt)
                        .SetAmount2(dblroomrateamt)
                        .SetFlag5(True)
                        .SetText4(strFirstName & " " & strMiddleName & " " & strLastName)
                        .SetInt10(iRoomNum)
                        ' A new GUID is created for each post, so two posts of the same booking
                        ' send different values.
                        .SetText12(System.Guid.NewGuid.ToString)
                        .SetInt13(iReservationID)
                        .SetText13(strGuestNote)
                        .SetGuestReference(strGuestReference)
                        .SetContactEmail(strContactEmail)
                        .SetContactPhone(strContactPhone)
                        .SetContactFax(strContactFax)
                        .SetContactMobile(strContactMobile)
                        .SetContactAddress(strContactAddress)
                        ' Opens ReservationForm with the booking's EndDate column and -1 as the
                        ' second argument.
                        .OpenWithVisitDate(enddate, -1)
                    End With
                    ' Assigning Nothing to a My.Forms entry disposes the default instance, so the
                    ' next post gets a fresh ReservationForm instead of one still holding the
                    ' previous booking's values.
                    My.Forms.ReservationForm = Nothing

                    ' Runs after ReservationForm returns, so a unit type stored through
                    ' SetPendingUnitTypeId while that form was open is applied to this booking.
                    If iPendingUnitTypeID > 0 Then
                        strSql = "UPDATE dbo.tblbooking SET UnitTypeID = @UnitTypeID WHERE ReservationID = @ReservationID"
                        cmdUpdate = New SqlCommand
                        With cmdUpdate
                            .CommandText = strSql
                            .Connection = AppState.DbConnection
                            .CommandType = CommandType.Text
                            .Parameters.AddWithValue("@UnitTypeID", iPendingUnitTypeID)
                            .Parameters.AddWithValue("@ReservationID", iReservationID)
                            .ExecuteNonQuery()
                        End With
                        ' The grids are rebound before the reset, and the updated booking can move
                        ' between the two tabs.
                        LoadKryptonDataGridView()
                        iPendingUnitTypeID = 0
                    End If
                Else
                    ' The selected ID has no tblbooking row, for example when the booking was
                    ' deleted after the grid was bound.
                    boolNoSelected = True
                End If
            End If
            If boolNoSelected Then
                zaldetiaMsgBox.Show("No row is selected.", AppState.AppTitle)
            End If
        Catch ex As Exception
            ' The reader is closed here and again in Finally. Closing a SqlDataReader that is
            ' already closed has no effect.
            If dbDataReader IsNot Nothing Then dbDataReader.Close()
            AppState.HandleError(strModuleID + ":btnPost_Click", ex.Message, "")
        Finally
            If dbDataReader IsNot Nothing Then dbDataReader.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Saves the booking held in the fields through sp_SaveBooking and returns the new reservation
    ''' ID. It returns 0 when a check fails (strMessage then tells which), when the procedure
    ''' reports an error code, or when the save throws. In the last two cases strMessage is left
    ''' unchanged.
    ''' </summary>
    Public Function PostBookingRecord(Optional ByRef strMessage As String = "") As Integer
        Dim iResult As Integer
        Dim iNewReservationID As Integer
        Dim cmdSave As New SqlCommand
        ' Overwrites the profile IDs loaded from the booking row with the ones from
        ' tblSystemSetting. If that table is empty or the read fails, the previous values stay.
        LoadProfileIds(iEmployeeProfileID, iUserProfileID)
        If iUserProfileID <= 0 Then
            strMessage = "User profile is not set."
        ElseIf iEmployeeProfileID <= 0 Then
            strMessage = "Employee profile is not set."
        ElseIf iCRSID <= 0 Then
            ' The check is on iCRSID, loaded from the booking's CRSid column, although the message
            ' speaks of the unit type.
            strMessage = "Unit type is not set."
        Else
            Dim iPropertyID As Integer
            ' The source and property IDs are set just before their checks, so these checks pass
            ' and the quota check decides whether the save runs.
            Dim iSourceID As Integer = 8
            If iSourceID <= 0 Then
                strMessage = "Booking source is not set."
            Else
                iPropertyID = 226
                If iPropertyID <= 0 Then
                    strMessage = "Property is not set."
                Else
                    Dim oCheckInInfo As New CheckInInfoLoader
                    ' Passes the end and departure dates twice, together with strBookingGuid. A
                    ' true result stops the save with the quota message.
                    If oCheckInInfo.IsQuotaExceeded(enddate, departuredate, iCRSID, -1, -1, -1, enddate, departuredate, strBookingGuid, 0, 0, False) Then
                        strMessage = "The unit quota for the selected dates is exceeded."
                    Else
                        Try
                            Dim iErrorCode As Integer
                            Dim dtPosting As DateTime
                            ' With CommandType.StoredProcedure, SqlClient binds parameters by
                            ' name, so each @pN name must match the procedure's parameter list;
                            ' the order in which they are added does not matter.
                            With cmdSave
                                .Connection = AppState.DbConnection
                                .CommandType = CommandType.StoredProcedure
                                .CommandText = "sp_SaveBooking"
                                With .Parameters
                                    .Clear()
                                    .AddWithValue("@p1", AppSettings.ShowParameters)
                                    ' The date part is formatted with AppState.dateFormat and the
                                    ' time part with AppState.ShortTimePattern, then parsed back into
                                    ' one DateTime. Both formats must round-trip through CDate in
                                    ' the current culture, or this line throws and the save is
                                    ' reported as an error.
                                    dtPosting = CDate(Format(Now, AppState.dateFormat) & " " & Format(Now, AppState.ShortTimePattern))
                                    ' The offset is applied after the date and time parts have
                                    ' been parsed back into one value.
                                    dtPosting = AppState.ApplyTimeOffset(dtPosting)
                                    ' Sent as text: the date from DateFormatting.FormatDate, then
                                    ' the time formatted with AppState.TimeDisplayFormat.
                                    .AddWithValue("@p2", DateFormatting.FormatDate(CStr(dtPosting), False, True, True) & " " & Format(dtPosting, AppState.TimeDisplayFormat))
                                    .AddWithValue("@p3", 0)
                                    .AddWithValue("@p4", 0)
                                    .AddWithValue("@p5", DBNull.Value)
                                    ' AddWithValue returns the new SqlParameter, so its direction
                                    ' is set on the same line. The initial 0 is replaced by the
                                    ' procedure's output value.
                                    .AddWithValue("@iReservationID", 0).Direction = ParameterDirection.Output
                                    .AddWithValue("@p7", 1)
                                    .AddWithValue("@p8", -1)
                                    .AddWithValue("@p9", iPackageID)
                                    ' When AppState.SortColumn is nonzero, @p10 takes
                                    ' AppState.FilterExpression; otherwise it takes a code built
                                    ' from the booking's end date. SortColumn itself is also sent
                                    ' as @p14.
                                    If AppState.SortColumn <> 0 Then
                                        .AddWithValue("@p10", AppState.FilterExpression)
                                    Else
                                        .AddWithValue("@p10", SalesHelpers.BuildDateCode(enddate))
                                    End If
                                    .AddWithValue("@p11", AppState.ReferenceDate)
                                    .AddWithValue("@p12", strBookingGuid)
                                    .AddWithValue("@p13", 1)
                                    .AddWithValue("@p14", AppState.SortColumn)
                                    .AddWithValue("@p15", AppState.ReferenceDate)
                                    .AddWithValue("@p16", enddate)
                                    .AddWithValue("@p17", "")
                                    .AddWithValue("@p18", departuredate)
                                    .AddWithValue("@p19", "")
                                    .AddWithValue("@p20", iRoomNum)
                                    .AddWithValue("@p21", iCRSID)
                                    .AddWithValue("@p22", iNumOfUnit)
                                    .AddWithValue("@p23", 0)
                                    .AddWithValue("@p24", iUnitIndex)
                                    .AddWithValue("@p25", 0)
                                    .AddWithValue("@p26", 0)
                                    .AddWithValue("@p27", dblroomrateamt)
                                    .AddWithValue("@p28", dblChildrateamt)
                                    .AddWithValue("@p29", 0)
                                    .AddWithValue("@p30", 0)
                                    .AddWithValue("@p31", 0)
                                    .AddWithValue("@p32", 0)
                                    .AddWithValue("@p33", 0)
                                    .AddWithValue("@p34", iRatePackageOccupancyCount)
                                    .AddWithValue("@p35", 1)
                                    .AddWithValue("@p36", DBNull.Value)
                                    .AddWithValue("@p37", 0)
                                    .AddWithValue("@p38", DBNull.Value)
                                    .AddWithValue("@p39", 1)
                                    .AddWithValue("@p40", "")
                                    .AddWithValue("@p41", strFirstName)
                                    .AddWithValue("@p42", strLastName)
                                    .AddWithValue("@p43", strMiddleName)
                                    .AddWithValue("@p44", "")
                                    .AddWithValue("@p45", "")
                                    .AddWithValue("@p46", "")
                                    .AddWithValue("@p47", "")
                                    .AddWithValue("@p48", "")
                                    .AddWithValue("@p49", "")
                                    .AddWithValue("@p50", "")
                                    .AddWithValue("@p51", "")
                                    .AddWithValue("@p52", "")
                                    .AddWithValue("@p53", "")
                                    .AddWithValue("@p54", "")
                                    .AddWithValue("@p55", "")
                                    .AddWithValue("@p56", "")
                                    .AddWithValue("@p57", "")
                                    .AddWithValue("@p58", "")
                                    .AddWithValue("@p59", "")
                                    .AddWithValue("@p60", "")
                                    .AddWithValue("@p61", "")
                                    .AddWithValue("@p62", "")
                                    .AddWithValue("@p63", "")
                                    .AddWithValue("@p64", "")
                                    .AddWithValue("@p65", "")
                                    .AddWithValue("@p66", "")
                                    .AddWithValue("@p67", "")
                                    .AddWithValue("@p68", "")
                                    .AddWithValue("@p69", "")
                                    .AddWithValue("@p70", "")
                                    .AddWithValue("@p71", "")
                                    .AddWithValue("@p72", "")
                                    .AddWithValue("@p73", "")
                                    .AddWithValue("@p74", "")
                                    .AddWithValue("@p75", "")
                                    .AddWithValue("@p76", "")
                                    .AddWithValue("@p77", "")
                                    .AddWithValue("@p78", "")
                                    .AddWithValue("@p79", "")
                                    .AddWithValue("@p80", "")
                                    .AddWithValue("@p81", "")
                                    .AddWithValue("@p82", "")
                                    .AddWithValue("@p83", "")
                                    .AddWithValue("@p84", "")
                                    .AddWithValue("@p85", "")
                                    .AddWithValue("@p86", "")
                                    .AddWithValue("@p87", "")
                                    .AddWithValue("@p88", "")
                                    .AddWithValue("@p89", "")
                                    .AddWithValue("@p90", "")
                                    .AddWithValue("@p91", "")
                                    .AddWithValue("@p92", "")
                                    .AddWithValue("@p93", "")
                                    .AddWithValue("@p94", "")
                                    .AddWithValue("@p95", "")
                                    .AddWithValue("@p96", "")
                                    .AddWithValue("@p97", 2)
                                    .AddWithValue("@p98", 0)
                                    .AddWithValue("@p99", "")
                                    .AddWithValue("@p100", "")
                                    .AddWithValue("@p101", "")
                                    .AddWithValue("@p102", 2)
                                    .AddWithValue("@p103", "")
                                    .AddWithValue("@p104", "")
                                    .AddWithValue("@p105", "")
                                    .AddWithValue("@p106", 1)
                                    .AddWithValue("@p107", DBNull.Value)
                                    .AddWithValue("@p108", DBNull.Value)
                                    .AddWithValue("@p109", strAddress)
                                    .AddWithValue("@p110", strCity)
                                    .AddWithValue("@p111", strState)
                                    .AddWithValue("@p112", strZipCode)
                                    .AddWithValue("@p113", strCountry)
                                    ' Sent total = room + child + extra adult + taxes - deposit -
                                    ' discount. For example, room 100 and child 20, with the other
                                    ' fields at 0, gives 120; a deposit of 50 would make it 70.
                                    .AddWithValue("@p114", dblroomrateamt + dblChildrateamt + dblExtraadultrateamt + dblRoomTaxes - dblDepositAmt - dblDiscountAmt)
                                    .AddWithValue("@p115", 0)
                                    .AddWithValue("@p116", 0)
                                    .AddWithValue("@p117", "")
                                    .AddWithValue("@p118", "")
                                    .AddWithValue("@p119", 0)
                                    .AddWithValue("@p120", 1)
                                    .AddWithValue("@p121", strComment)
                                    .AddWithValue("@p122", "")
                                    .AddWithValue("@p123", iEmployeeProfileID)
                                    .AddWithValue("@p124", iUserProfileID)
                                    .AddWithValue("@p125", "")
                                    .AddWithValue("@p126", 1)
                                    .AddWithValue("@p127", 1)
                                    .AddWithValue("@p128", "")
                                    .AddWithValue("@p129", "")
                                    .AddWithValue("@p130", "")
                                    .AddWithValue("@p131", "")
                                    .AddWithValue("@p132", "")
                                    .AddWithValue("@p133", 0)
                                    ' The same property ID fills @p134 through @p142.
                                    .AddWithValue("@p134", iPropertyID)
                                    .AddWithValue("@p135", iPropertyID)
                                    .AddWithValue("@p136", iPropertyID)
                                    .AddWithValue("@p137", iPropertyID)
                                    .AddWithValue("@p138", iPropertyID)
                                    .AddWithValue("@p139", iPropertyID)
                                    .AddWithValue("@p140", iPropertyID)
                                    .AddWithValue("@p141", iPropertyID)
                                    .AddWithValue("@p142", iPropertyID)
                                    .AddWithValue("@p143", 0)
                                    .AddWithValue("@p144", 0)
                                    .AddWithValue("@p145", 0)
                                    .AddWithValue("@p146", 0)
                                    .AddWithValue("@p147", 0)
                                    .AddWithValue("@p148", 0)
                                    .AddWithValue("@p149", 0)
                                    .AddWithValue("@p150", 0)
                                    .AddWithValue("@p151", 0)
                                    .AddWithValue("@p152", 0)
                                    .AddWithValue("@p153", 0)
                                    .AddWithValue("@p154", 0)
                                    .AddWithValue("@p155", DBNull.Value)
                                    .AddWithValue("@p156", 0)
                                    .AddWithValue("@p157", 0)
                                    .AddWithValue("@p158", "")
                                    .AddWithValue("@p159", "")
                                    ' CoRowID comes from the booking row that btnPost_Click
                                    ' loaded.
                                    .AddWithValue("@p160", strCoRowID)
                                    .AddWithValue("@iErrorCode", 0).Direction = ParameterDirection.Output
                                End With
                                ' Output parameters are read only after the call returns. The
                                ' reservation ID is taken only when the error code is 0.
                                .ExecuteNonQuery()
                                iErrorCode = CInt(.Parameters("@iErrorCode").Value)
                                If iErrorCode <> 0 Then
                                    ' A nonzero code is shown through HandleError, and
                                    ' iNewReservationID stays 0, so the caller receives 0.
                                    AppState.HandleError(strModuleID + ":PostBookingRecord", "Error code: " & CStr(iErrorCode), "")
                                Else
                                    iNewReservationID = CInt(.Parameters("@iReservationID").Value)
                                End If
                            End With
                        Catch ex As Exception
                            ' Any exception, including a failed date parse above, is reported, and
                            ' the method returns 0.
                            AppState.HandleError(strModuleID + ":PostBookingRecord", ex.Message, "")
                        Finally
                            cmdSave = Nothing
                        End Try
                        Return iNewReservationID
                    End If
                End If
            End If
        End If
        Return iResult
    End Function

    ''' <summary>
    ''' Reads the first row of tblSystemSetting into the two ByRef arguments. With no row, or on an
    ''' error, the arguments keep the values they had on entry.
    ''' </summary>
    Private Sub LoadProfileIds(ByRef iEmployeeID As Integer, ByRef iUserID As Integer)
        Dim dbcommand As SqlCommand
        Dim dbDataReader As SqlDataReader
        Dim strSql As String = ""
        dbcommand = New SqlCommand
        dbDataReader = Nothing
        Try
            With dbcommand
                strSql = "SELECT TOP 1 EmployeeProfileID, UserProfileID FROM dbo.tblSystemSetting"
                .CommandText = strSql
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                dbDataReader = .ExecuteReader
                ' Each ID is assigned only when a row exists; a NULL in either column throws into
                ' the Catch block.
                If dbDataReader.HasRows Then
                    dbDataReader.Read()
                    iEmployeeID = CInt(dbDataReader("EmployeeProfileID"))
                    iUserID = CInt(dbDataReader("UserProfileID"))
                End If
            End With
        Catch ex As Exception
            If dbDataReader IsNot Nothing Then dbDataReader.Close()
            AppState.HandleError(strModuleID + ":LoadProfileIds", ex.Message, "")
        Finally
            ' The Finally block closes the reader whether or not the Catch block already closed
            ' it, and releases the command.
            If dbDataReader IsNot Nothing Then
                dbDataReader.Close()
            End If
            dbDataReader = Nothing
            dbcommand.Parameters.Clear()
            dbcommand = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Creates a new booking GUID, then copies each tblBookingGuest row of the current reservation
    ''' through sp_SaveBookingGuest under that GUID. The same GUID is what PostBookingRecord later
    ''' sends, which ties the copied guests to that save.
    ''' </summary>
    Private Sub SaveBookingGuests()
        Dim dbcommand As SqlCommand
        Dim dbDataReader As SqlDataReader
        Dim strSql As String = ""
        dbcommand = New SqlCommand
        dbDataReader = Nothing
        Dim cmdInsert As SqlCommand
        Try
            ' The GUID is replaced before the query, so a reservation with no guest rows still
            ' gets a new GUID.
            Me.strBookingGuid = System.Guid.NewGuid.ToString
            strSql = "SELECT * FROM dbo.tblBookingGuest WHERE ReservationID = @ReservationID"
            With dbcommand
                .CommandText = strSql
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.AddWithValue("@ReservationID", iReservationID)
                ' The insert commands below run while this reader is still open on the same
                ' AppState.DbConnection, so that connection must allow multiple active result
                ' sets.
                dbDataReader = .ExecuteReader
                If dbDataReader.HasRows Then
                    Do While dbDataReader.Read
                        ' Unlike sp_SaveBooking, this call is plain text with positional
                        ' arguments, so @p1 to @p25 must stay in this order.
                        strSql = "exec sp_SaveBookingGuest @p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9,@p10,@p11,@p12,@p13,@p14,@p15,@p16,@p17,@p18,@p19,@p20,@p21,@p22,@p23,@p24,@p25"
                        cmdInsert = New SqlCommand
                        With cmdInsert
                            .CommandText = strSql
                            .Connection = AppState.DbConnection
                            .CommandType = CommandType.Text
                            With .Parameters
                                .Clear()
                                ' The first two arguments are fixed at -1 and @p5 at 1; the
                                ' remaining values come from the guest row or are fixed to 0 or
                                ' DBNull.
                                .AddWithValue("@p1", -1)
                                .AddWithValue("@p2", -1)
                                .AddWithValue("@p3", dbDataReader("Field3"))
                                .AddWithValue("@p4", dbDataReader("Field4"))
                                .AddWithValue("@p5", 1)
                                .AddWithValue("@p6", DBNull.Value)
                                .AddWithValue("@p7", dbDataReader("Field7"))
                                .AddWithValue("@p8", dbDataReader("Field8"))
                                .AddWithValue("@p9", dbDataReader("Field9"))
                                .AddWithValue("@p10", dbDataReader("Field10"))
                                .AddWithValue("@p11", dbDataReader("Field11"))
                                .AddWithValue("@p12", dbDataReader("Field12"))
                                .AddWithValue("@p13", dbDataReader("Field13"))
                                .AddWithValue("@p14", dbDataReader("Field14"))
                                .AddWithValue("@p15", dbDataReader("Field15"))
                                .AddWithValue("@p16", dbDataReader("Field16"))
                                .AddWithValue("@p17", dbDataReader("Field17"))
                                .AddWithValue("@p18", dbDataReader("Field18"))
                                .AddWithValue("@p19", 0)
                                .AddWithValue("@p20", DBNull.Value)
                                .AddWithValue("@p21", DBNull.Value)
                                .AddWithValue("@p22", dbDataReader("Field22"))
                                .AddWithValue("@p23", DBNull.Value)
                                .AddWithValue("@p24", dbDataReader("Field24"))
                                .AddWithValue("@p25", strBookingGuid)
                            End With
                            .ExecuteNonQuery()
                        End With
                    Loop
                End If
                ' If an insert throws, the rows copied before it stay saved. The Catch block then
                ' closes the reader and reports the error.
                dbDataReader.Close()
            End With
        Catch ex As Exception
            If dbDataReader IsNot Nothing Then
                dbDataReader.Close()
            End If
            AppState.HandleError(strModuleID + ":SaveBookingGuests", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' For each tblBookingGuest row whose SourceReservationID equals the current reservation ID,
    ''' calls sp_saveBindingFolio with the given binding ID and that row's source, target, folio and
    ''' binding type. With iReservationID still -1, it matches rows whose source is -1.
    ''' </summary>
    Sub UpdateSubFolioFromRoom(ByVal binding As Integer)
        Dim dbcommand As SqlCommand
        Dim dbDataReader As SqlDataReader
        Dim paramvalue As String = ""
        dbcommand = New SqlCommand
        dbDataReader = Nothing
        Dim cmdBinding As SqlCommand
        Try
            paramvalue = "Select  * from [tblBookingGuest] where SourceReservationID = @ReservationID"
            With dbcommand
                .CommandText = paramvalue
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.AddWithValue("@ReservationID", iReservationID)
                ' As in SaveBookingGuests, the procedure calls run while this reader is open on
                ' the same connection.
                dbDataReader = .ExecuteReader
                If dbDataReader.HasRows Then
                    Do While dbDataReader.Read
                        paramvalue = "exec sp_saveBindingFolio @BindingID,@SourceReservationID,@TargetReservationID,@FolioID,@BindingType"
                        cmdBinding = New SqlCommand
                        With cmdBinding
                            .CommandText = paramvalue
                            .Connection = AppState.DbConnection
                            .CommandType = CommandType.Text
                            With .Parameters
                                .Clear()
                                .AddWithValue("@BindingID", binding)
                                .AddWithValue("@SourceReservationID", dbDataReader("SourceReservationID"))
                                .AddWithValue("@TargetReservationID", dbDataReader("TargetReservationID"))
                                .AddWithValue("@FolioID", dbDataReader("FolioID"))
                                .AddWithValue("@BindingType", dbDataReader("BindingType"))
                            End With
                            .ExecuteNonQuery()
                        End With
                    Loop
                End If
                ' A failure part way leaves the earlier binding calls done; the Catch block closes
                ' the reader and reports the error.
                dbDataReader.Close()
            End With
        Catch ex As Exception
            If dbDataReader IsNot Nothing Then
                dbDataReader.Close()
            End If
            AppState.HandleError(strModuleID + ":UpdateSubFolioFromRoom", ex.Message, "")
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only enables or disables the pickers; the grids keep their current data until Find is
    ''' clicked or show-all is toggled.
    ''' </summary>
    Private Sub chkDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDate.CheckedChanged
        Try
            If Me.chkDate.CheckState = CheckState.Checked Then
                Me.dtpFromDate.Enabled = True
                Me.dtpToDate.Enabled = True
            ElseIf Me.chkDate.CheckState = CheckState.Unchecked Then
                Me.dtpFromDate.Enabled = False
                Me.dtpToDate.Enabled = False
            End If
        Catch ex As Exception
            AppState.HandleError(strModuleID + ":chkDate_CheckedChanged", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Stores the new show-all state and rebinds right away through the Find handler.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            boolShowAll = chkShowAll.Checked
            btnFind_Click(sender, e)
        Catch ex As Exception
            AppState.HandleError(strModuleID + ":chkShowAll_CheckedChanged", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Tab 0 allows posting only, and the other tab allows only the unit type update; Delete stays
    ''' enabled on both. The heading shows the active grid's count.
    ''' </summary>
    Private Sub nvUnpostedBookings_SelectedPageChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nvUnpostedBookings.SelectedPageChanged
        Try
            If nvUnpostedBookings.SelectedIndex = 0 Then
                btnUpdateUnitType.Enabled = False
                btnPost.Enabled = True
                hgBottom.ValuesSecondary.Heading = dgList.RowCount & " Record(s)"
            Else
                btnUpdateUnitType.Enabled = True
                btnPost.Enabled = False
                hgBottom.ValuesSecondary.Heading = dgListWithout.RowCount & " Record(s)"
            End If
        Catch ex As Exception
            AppState.HandleError(strModuleID + ":nvUnpostedBookings_SelectedPageChanged", ex.Message, "")
        End Try
    End Sub

#Region "ListWithout"

    ''' <summary>
    ''' Updates the unit type of the selected booking from the second grid. The masked approval
    ''' dialog must return exactly "Y"; an empty result exits silently, and any other text shows a
    ''' warning. On success it opens UnitTypeForm with the row's values and rebinds both grids after
    ''' that dialog closes, whatever was chosen in it.
    ''' </summary>
    Private Sub btnUpdateUnitType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateUnitType.Click
        If dgListWithout.SelectedRows.Count = 0 Then Return
        Dim frmInput As TextInputForm
        Dim frmassign As UnitTypeForm
        Dim strAuth As String
        Try
            frmInput = New TextInputForm
            frmInput.SetMaskInput(True)
            strAuth = ""
            strAuth = frmInput.ShowInputDialog("Approval", "", AppState.AppTitle, "Enter approval password:", 0)
            If strAuth <> "Y" Then
                If strAuth <> "" Then
                    zaldetiaMsgBox.Show("This user doesn't have right to update Unit Type.", AppState.AppTitle, MessageBoxIcon.Warning)
                End If
                Exit Sub
            End If

            frmassign = New UnitTypeForm

            'load data into forms
            With frmassign
                ' Column 0 is the reservation ID; columns 9 and 6 are hidden in this grid but
                ' still hold the text and integer passed to UnitTypeForm.
                .SetUnitId(CInt(dgListWithout.SelectedRows(0).Cells(0).Value))
                .SetUnitName(CStr(dgListWithout.SelectedRows(0).Cells(9).Value))
                .SetUnitCode(CInt(dgListWithout.SelectedRows(0).Cells(6).Value))
                .ShowDialog()
            End With
            frmassign = Nothing

            LoadKryptonDataGridView()

        Catch ex As Exception
            AppState.HandleError(strModuleID + ":btnUpdateUnitType_Click", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the selected booking from the active tab after confirmation and, for users without
    ''' AppState.Permission, an approval check. The row guard reads the grid that matches the
    ''' selected tab.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click

        If Me.nvUnpostedBookings.SelectedIndex = 0 Then
            If dgList.SelectedRows.Count = 0 Then Exit Sub
        Else
            If dgListWithout.SelectedRows.Count = 0 Then
                Exit Sub
            End If
        End If

        ' This local shadows the form field, so a delete does not change the reservation ID used
        ' by the post and copy methods.
        Dim iReservationID As Integer
        Dim tx As ZALDETIAPaymentGateway.ASIPG
        Dim rp As ZALDETIAPaymentGateway.ASIPG.Result
        Dim strMsg As String = ""
        Try

            ' Answering No exits before any password prompt or delete.
            If zaldetiaMsgBox.Show("Are you sure to delete the unposted booking?", AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub

            ' Users without AppState.Permission must pass a password check through
            ' ZALDETIAPaymentGateway for FrontDesk / DeleteUnpostedBooking. A nonzero error code shows
            ' its message and deletes nothing.
            If Not AppState.Permission Then
                Dim frmInput As New TextInputForm
                frmInput.SetMaskInput(True)
                Dim strPassword As String = ""
                strPassword = frmInput.ShowInputDialog("Approval", "", AppState.AppTitle, "Enter approval password:", 0)
                tx = New ZALDETIAPaymentGateway.ASIPG(AppState.GatewayServer, AppState.ServerName, AppState.InstanceName, _
                        AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, _
                        AppSettings.ShowParameters, AppState.InitStep)
                rp = tx.AuthenticateUser("FrontDesk", "DeleteUnpostedBooking", 1, strPassword, AppState.ReferenceDate)
                If rp.ErrorCode <> 0 Then
                    zaldetiaMsgBox.Show(rp.ErrorMessage, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    frmInput = Nothing
                    Exit Sub
                End If
                frmInput = Nothing
            End If

            ' The ID comes from hidden column 0 of the grid on the active tab.
            If nvUnpostedBookings.SelectedIndex = 0 Then
                iReservationID = CInt(dgList.SelectedRows(0).Cells(0).Value)
            Else
                iReservationID = CInt(dgListWithout.SelectedRows(0).Cells(0).Value)
            End If

            ' The four deletes run as separate commands with tblbooking first. If one throws, the
            ' earlier deletes stay done, the later ones are skipped, and the grid is not rebound.
            strMsg = "delete from dbo.tblbooking where reservationid =" & iReservationID & ""
            DatabaseModule.ExecuteCommand(strMsg)

            strMsg = "delete from dbo.tblbookinginstallmentdata where reservationid =" & iReservationID & ""
            DatabaseModule.ExecuteCommand(strMsg)

            strMsg = "delete from dbo.tblbookingcorporatedata where reservationid =" & iReservationID & ""
            DatabaseModule.ExecuteCommand(strMsg)

            strMsg = "delete from dbo.tblbookingcanceldata where reservationid =" & iReservationID & ""
            DatabaseModule.ExecuteCommand(strMsg)
            ' Rebinding refreshes both grids, their counts and the tab captions after the delete.
            Me.LoadKryptonDataGridView()

        Catch ex As Exception
            AppState.HandleError(strModuleID + ":btnDelete_Click", ex.Message, "")
        Finally
            ' Runs on every exit path after the Try begins, including the early exits for a No
            ' answer or a failed approval.
            tx = Nothing
            rp = Nothing
        End Try

    End Sub

#End Region
#End Region
End Class
