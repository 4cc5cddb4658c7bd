' Shows a modal grid of units filtered by room type and lets the user pick one to assign through
' ReservationForm. ShowDialogFor stores the search values and opens the form. Load builds and
' colors the grid through UnitGridLoader. The OK button or a double-click runs SelectUnit, which
' checks the chosen unit's status, pushes values into ReservationForm, saves, and then refreshes
' the grid. ExtraValues and PendingNotification have to be set before a unit is picked if a guest
' profile is to be posted after a successful save.
Imports ZALDETIA.Controls
Imports ELTETIX.Libraries
Imports ComponentFactory.Krypton.Toolkit

Public Class RoomSelectionForm
    Inherits KryptonForm

    Private moModuleName As String = "RoomSelectionForm"
    ''' <summary>
    ''' Created in Load and used by RefreshGrid; a RefreshGrid call before Load fails on Nothing and
    ''' is reported through HandleError.
    ''' </summary>
    Private moForm As UnitGridLoader
    Private mbLoading As Boolean
    ''' <summary>
    ''' Set False when Load starts and True only if the grid was filled and colored without an
    ''' exception.
    ''' </summary>
    Private mbInitiated As Boolean
    Private miRoomTypeID As Integer
    ''' <summary>
    ''' Result handed back by ShowDialogFor; only SelectUnit sets it to True.
    ''' </summary>
    Private mbReturn As Boolean
    ''' <summary>
    ''' Passed to TrySaveRecord, then reloaded from QueryReportValue(miRoomTypeID, 1) after each
    ''' selection so the next pick uses a current value.
    ''' </summary>
    Private miUnitID As Integer
    Private mdtArrival As DateTime
    ''' <summary>
    ''' Handed unchanged to GuestProfileForm.LoadObject when a notification is pending.
    ''' </summary>
    Private mdicExtraValues As Dictionary(Of Integer, String)
    Private mbPendingNotification As Boolean

    Private Const mcCOL_PIN_CODE As Integer = 0
    Private Const mcCOL_ROOM As Integer = 1
    Private Const mcCOL_ROOM_TYPE As Integer = 2
    Private Const mcCOL_STATUS As Integer = 3
    Private Const mcCOL_ADULTS As Integer = 4
    Private Const mcCOL_ARRIVAL As Integer = 5
    Private Const mcCOL_ROOM_TYPE_ID As Integer = 6
    Private Const mcCOL_GROUP_CD As Integer = 7

    ' Public properties used to pass dictionary of values back and forth
    Public Property ExtraValues As Dictionary(Of Integer, String)
        Get
            Return mdicExtraValues
        End Get
        Set(ByVal value As Dictionary(Of Integer, String))
            mdicExtraValues = value
        End Set
    End Property

    ''' <summary>
    ''' When True, a successful save posts the guest profile and then resets this to False, so the
    ''' post happens once.
    ''' </summary>
    Public Property PendingNotification As Boolean
        Get
            Return mbPendingNotification
        End Get
        Set(ByVal value As Boolean)
            mbPendingNotification = value
        End Set
    End Property

    ''' <summary>
    ''' Returns True only if SelectUnit got past its checks during the dialog. After a cancel it
    ''' returns False, and after a reported exception the function ends without Return, so it yields
    ''' the Boolean default, False.
    ''' </summary>
    Public Function ShowDialogFor(ByVal roomTypeID As Integer, ByVal unitID As Integer, ByVal arrival As DateTime) As Boolean
        Try
            ' This method is like an overload of the ShowDialog method
            ' It initializes the form and accepts the search parameters as values

            mbReturn = False
            miRoomTypeID = roomTypeID
            miUnitID = unitID
            mdtArrival = arrival
            ' Blocks until the form closes; SelectUnit leaves the form open, so the user can make
            ' more than one selection in a session.
            Me.ShowDialog()

            Return mbReturn
        Catch ex As Exception
            AppState.HandleError(moModuleName & "ShowDialog", ex.Message, "")
        End Try
    End Function

#Region " Form Events "

    Private Sub RoomSelectionForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Keeps this dialog above the other forms each time it is activated.
        Me.BringToFront()
    End Sub

    Private Sub RoomSelectionForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            mbInitiated = False
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome

            ' Puts AppState.PrinterQueue into the "<UnitName>" placeholder of the designer title.
            Me.Text = Replace(Me.Text, "<UnitName>", AppState.PrinterQueue)
            moForm = New UnitGridLoader()
            ' View 0 is the same view SelectUnit uses when it refreshes after an assignment.
            RefreshGrid(0)
            SetGridStatusColors()
            mbInitiated = True
        Catch ex As Exception
            AppState.HandleError(moModuleName & "Form_Load", ex.Message, "")
        End Try
    End Sub

#End Region

#Region " Form Procedures "

    ''' <summary>
    ''' The loader fills dgList for the given view and the form's room type; the rest fixes layout,
    ''' and RefreshGrid runs again after every assignment so the new data gets the same settings.
    ''' </summary>
    Public Sub RefreshGrid(ByVal selectedView As Integer)
        Dim objLabel As Label

        Try
            moForm.RefreshUnitGrid(dgList, selectedView, miRoomTypeID)
            objLabel = New Label()

            With dgList
                .DefaultCellStyle.NullValue = ""
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .AllowUserToResizeColumns = False
                .AlternatingRowsDefaultCellStyle.BackColor = Color.White
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .ReadOnly = True
                .MultiSelect = False
                .BackgroundColor = Color.White
                ' Hidden columns still carry data: column 0 holds the unit ID read by SelectUnit,
                ' column 6 the value SetGridStatusColors compares, and column 7 the value that
                ' decides how ReservationForm is set up.
                .Columns(0).Visible = False
                .Columns(0).Width = 20
                .Columns(1).Width = 50
                .Columns(6).Visible = False
                .Columns(7).Visible = False
                .Columns(2).Width = 120
                .Columns(2).HeaderText = Replace(.Columns(2).HeaderText, "<UnitName>", AppState.PrinterQueue)
                .Columns(3).Width = 120
                .Columns(3).Width = 120
                ' Column 3 is assigned three times, and only this last value from
                ' SalesHelpers.CalculateGridRemainingWidth takes effect.
                .Columns(3).Width = SalesHelpers.CalculateGridRemainingWidth(dgList, 3, 15)
                ' With sorting off, rows stay in loader order, which SelectUnit relies on when it
                ' re-selects a row by index after a refresh.
                .Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(3).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(4).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(5).SortMode = DataGridViewColumnSortMode.NotSortable
            End With

            ' For example, 12 loaded rows give the heading "12 Rooms".
            gbMain.ValuesSecondary.Heading = dgList.RowCount & " Rooms" ' add the count of rows in the datagrid to the group box header
        Catch ex As Exception
            AppState.HandleError(moModuleName & "InitFormData", ex.Message, "")
        End Try
    End Sub

    Private Sub SelectUnit(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' This check sits outside the Try, so the Finally block below does not run for it.
        If dgList.CurrentRow Is Nothing Then
            Exit Sub
        End If

        Dim dicParams As Dictionary(Of String, String)
        Dim sErrorMessage As String = ""

        Try
            Dim iRow As Integer
            Dim iUnitID As Integer
            Dim iTransactionID As Integer
            Dim iCurrentStatus As Integer
            Dim sSQL As String

            dicParams = New Dictionary(Of String, String)

            With dgList
                iRow = .CurrentRow.Index
                iUnitID = CInt(.Item(0, iRow).Value)
                ' ActiveDay holds the unit ID only while SelectUnit runs; Finally sets it back to
                ' 0 on every exit, early ones included.
                My.Forms.TapeChartForm.ActiveDay = iUnitID

                dicParams.Add("", AppState.SelectedMenuID)
                dicParams.Add("", CStr(iUnitID))

                ' The unit's transaction ID is looked up first; if FindMatchingRecord reports it,
                ' the user is warned and no assignment is made.
                iTransactionID = CInt(DatabaseModule.ExecuteScalarString("", dicParams))

                If AppState.FindMatchingRecord(-1, -1, -1, -1, -1, "", iTransactionID, "", "") Then
                    zaldetiaMsgBox.Show("" & AppState.PrinterQueue & "", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    Exit Sub
                End If

                iCurrentStatus = My.Forms.TapeChartForm.QueryReportValue(iUnitID, 2)

                ' Statuses 6 and 9 stop with catalog messages. Both placeholder spellings are
                ' replaced because either may appear in the catalog text, and only the status 6
                ' message also fills the contact placeholder.
                If iCurrentStatus = 6 Then
                    sErrorMessage = MessageCatalog.GetTerm(1026, "The <unit_name> is currently blocked from booking and cannot be assigned at this time.")
                    sErrorMessage = Replace(sErrorMessage, "<UnitName>", LCase(AppState.PrinterQueue))
                    sErrorMessage = Replace(sErrorMessage, "<unit_name>", LCase(AppState.PrinterQueue))
                    sErrorMessage = Replace(sErrorMessage, "<CustomerServiceContact>", AppState.ContactState)
                    zaldetiaMsgBox.Show(sErrorMessage, AppState.AppTitle, MessageBoxIcon.Stop)
                    Exit Sub
                ElseIf iCurrentStatus = 9 Then
                    sErrorMessage = MessageCatalog.GetTerm(1022, "The <unit_name> is currently reserved and cannot be assigned until the reservation has been removed.")
                    sErrorMessage = Replace(sErrorMessage, "<UnitName>", LCase(AppState.PrinterQueue))
                    sErrorMessage = Replace(sErrorMessage, "<unit_name>", LCase(AppState.PrinterQueue))
                    zaldetiaMsgBox.Show(sErrorMessage, AppState.AppTitle, MessageBoxIcon.Stop)
                    Exit Sub
                End If

                ' Status 7 is not blocked. The value from the query is passed through Val, so
                ' non-numeric text becomes 0 instead of failing CInt; Val("42") gives 42, for
                ' example.
                If iCurrentStatus = 7 Then
                    AppState.ActiveRequestCount = 3
                    sSQL = "" & CStr(iUnitID) & "" & AppState.SelectedMenuID & ""
                    My.Forms.ReservationForm.SetInt3(CInt(Val(DatabaseModule.QueryString(sSQL))))
                    My.Forms.ReservationForm.SetInt4(iCurrentStatus)
                End If

                ' When column 7 is zero, the unit ID goes to SetInt2, the flag is True and SetInt1
                ' gets the room type. Otherwise the unit ID goes to SetInt1, the flag is False and
                ' SetInt2 gets -1.
                If .Item(7, iRow).Value = 0 Then
                    My.Forms.ReservationForm.SetInt2(CInt(.Item(0, iRow).Value))
                    My.Forms.ReservationForm.SetFlag1(True)
                    My.Forms.ReservationForm.SetInt1(miRoomTypeID)
                Else
                    My.Forms.ReservationForm.SetInt1(CInt(.Item(0, iRow).Value))
                    My.Forms.ReservationForm.SetFlag1(False)
                    My.Forms.ReservationForm.SetInt2(-1)
                End If

                ' This is set before the save below, so ShowDialogFor reports True even when
                ' TrySaveRecord returns False.
                mbReturn = True ' this sets the return value that the calling form will check for
            End With

            Cursor = Cursors.WaitCursor

            Dim oReservation As ReservationForm = My.Forms.ReservationForm

            With oReservation
                .SetIsNewGuest(True)
                ' The save uses the form's stored unit and room type; only on success is the
                ' reservation opened at the arrival date given to ShowDialogFor.
                If .TrySaveRecord(miUnitID, miRoomTypeID, -1, -1, -1, "") Then
                    .OpenWithVisitDate(mdtArrival, miRoomTypeID)

                    ' Finally save the guest profile
                    If mbPendingNotification Then
                        ' Posts the ExtraValues dictionary to the guest profile, then clears
                        ' NewGuestForm and redraws the floor view on TapeChartForm.
                        My.Forms.GuestProfileForm.LoadObject("ShortCode/Post", mdicExtraValues, AppState.ProfileSavedStatus)
                        mbPendingNotification = False ' the guest has been added so set it back to false in case someone re-assigns a current reservation
                        My.Forms.NewGuestForm = Nothing
                        My.Forms.TapeChartForm.RefreshFloorView()
                    End If
                End If
            End With

            ' Cleared here and again in Finally, so TransactionForm is released on both the
            ' success and the error paths.
            My.Forms.TransactionForm = Nothing
            oReservation = Nothing

            Call RefreshGrid(0) ' refresh 
            Call SetGridStatusColors()
            ' iRow is the row picked before the refresh, so the same position is selected again in
            ' the reloaded grid.
            Call SalesHelpers.SelectRowAndCell(dgList, iRow) ' re-select the currently selected row

            ' Prepares miUnitID for the next selection in this dialog session.
            miUnitID = CInt(Val(My.Forms.TapeChartForm.QueryReportValue(miRoomTypeID, 1)))

        Catch oExcept As Exception
            AppState.HandleError(moModuleName & "SelectUnit", oExcept.Message, "")
        Finally
            Me.Cursor = Cursors.Default
            My.Forms.TapeChartForm.ActiveDay = 0
            My.Forms.TransactionForm = Nothing
            dicParams = Nothing
        End Try
    End Sub

    Private Sub SelectUnitEvent(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgList.CellDoubleClick
        ' Row index -1 is the header row, so a double-click on it selects nothing.
        If e.RowIndex = -1 Then Exit Sub
        Try
            SelectUnit(sender, e)
        Catch oExcept As Exception
            AppState.HandleError(moModuleName & "SelectUnitEvent", oExcept.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Each row's hidden column 6 value is compared with gEnumUnitStatus members; a match takes
    ''' ForeColor and SelectionForeColor from the LinkColor of the matching TapeChartForm legend
    ''' label. Rows with any other value keep the default color.
    ''' </summary>
    Private Sub SetGridStatusColors()
        Try
            Dim iRow As Integer
            With dgList
                For iRow = 0 To .RowCount - 1
                    Dim sStatus As Object = .Rows(iRow).Cells(6).Value
                    If sStatus = Enumerations.gEnumUnitStatus.Vacant Then
                        .Rows(iRow).DefaultCellStyle.ForeColor = My.Forms.TapeChartForm.lblVacant.LinkColor
                        ' Setting the selection color too keeps a selected row in its status color
                        ' instead of the grid's highlight text color.
                        .Rows(iRow).DefaultCellStyle.SelectionForeColor = My.Forms.TapeChartForm.lblVacant.LinkColor
                    ElseIf sStatus = Enumerations.gEnumUnitStatus.CheckedIn Then
                        .Rows(iRow).DefaultCellStyle.ForeColor = My.Forms.TapeChartForm.lblCheckIn.LinkColor
                        .Rows(iRow).DefaultCellStyle.SelectionForeColor = My.Forms.TapeChartForm.lblCheckIn.LinkColor
                    ElseIf sStatus = Enumerations.gEnumUnitStatus.OccupiedDirty Then
                        .Rows(iRow).DefaultCellStyle.ForeColor = My.Forms.TapeChartForm.lblOccupiedDirty.LinkColor
                        .Rows(iRow).DefaultCellStyle.SelectionForeColor = My.Forms.TapeChartForm.lblOccupiedDirty.LinkColor
                    ElseIf sStatus = Enumerations.gEnumUnitStatus.Dirty Then
                        .Rows(iRow).DefaultCellStyle.ForeColor = My.Forms.TapeChartForm.lblDirty.LinkColor
                        .Rows(iRow).DefaultCellStyle.SelectionForeColor = My.Forms.TapeChartForm.lblDirty.LinkColor
                    ElseIf sStatus = Enumerations.gEnumUnitStatus.OutOfOrder Then
                        .Rows(iRow).DefaultCellStyle.ForeColor = My.Forms.TapeChartForm.lblBlocked.LinkColor
                        .Rows(iRow).DefaultCellStyle.SelectionForeColor = My.Forms.TapeChartForm.lblBlocked.LinkColor
                    ElseIf sStatus = Enumerations.gEnumUnitStatus.Cleaned Then
                        .Rows(iRow).DefaultCellStyle.ForeColor = My.Forms.TapeChartForm.lblCleaned.LinkColor
                        .Rows(iRow).DefaultCellStyle.SelectionForeColor = My.Forms.TapeChartForm.lblCleaned.LinkColor
                    ElseIf sStatus = Enumerations.gEnumUnitStatus.Reserved Then
                        .Rows(iRow).DefaultCellStyle.ForeColor = My.Forms.TapeChartForm.lblReserved.LinkColor
                        .Rows(iRow).DefaultCellStyle.SelectionForeColor = My.Forms.TapeChartForm.lblReserved.LinkColor
                    End If
                Next
            End With
        Catch ex As Exception
            AppState.HandleError(moModuleName & "SetGridStatusColors", ex.Message, "")
        End Try
    End Sub

#End Region

End Class
