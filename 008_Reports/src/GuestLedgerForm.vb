' Fills five DataGridViews, one per tab of tbGuestLedger, through SalesHelpers.ApplyGridLayout,
' using the tab constant and the building selected in cboBuildingName, and keeps the tab captions
' showing each grid's row count. Load fills the building list and all grids while gblnInit is
' False, so the tab and combo change handlers skip their work until setup ends. Double-clicking a
' row reads an id from column 0 and derives related ids. It pushes them into TapeChartForm through
' its setters and ApplyFloorSelection, then reloads grids and reselects the row. Printing either
' invokes ShowReport on a type loaded by reflection from an external assembly or falls back to
' ReservesPrinting for the current tab's grid. The sort chosen on dgToChkOut is remembered and
' reapplied after the tab and building handlers reload that grid.
Imports ELTETIX.Classes
Imports ELTETIX.Libraries
Imports System.Drawing.Printing
Imports System.IO
Imports ZALDETIA.Libraries
Imports System.Math
Imports CrystalDecisions.ReportSource

Public Class GuestLedgerForm

    ''' <summary>
    ''' Prefix for every HandleError message in this form; each handler appends its own message
    ''' number to it.
    ''' </summary>
    Dim gstrError As String = Helper.GetMessage(157500)
    ''' <summary>
    ''' False while Load runs, so selection changes raised by setting the tab index or filling the
    ''' building combo do not reload grids early. It is set True only when Load finishes without an
    ''' exception; after a failed Load the tab and building handlers keep returning at once.
    ''' </summary>
    Dim gblnInit As Boolean

    ''' <summary>
    ''' Tab indexes of tbGuestLedger, also passed to ApplyGridLayout as the grid kind; the order of
    ''' the tab pages must match these values for the Select Case blocks to pick the right grid.
    ''' </summary>
    Private Const gintInHouseGuest As Integer = 0
    Private Const gintToChkOut As Integer = 1
    Private Const gintCheckedOut As Integer = 2
    Private Const gintRes As Integer = 3
    Private Const gintBooking As Integer = 4

    Private Const guestNo As Integer = 0
    Private Const staffName As Integer = 1
    Private Const foNo As Integer = 2
    Private Const staffDepartment As Integer = 3
    Private Const startDate As Integer = 4
    Private Const endDate As Integer = 5
    Private Const pax As Integer = 6
    Private Const room As Integer = 7
    Private Const roomType As Integer = 8
    Private Const building As Integer = 9

    ''' <summary>
    ''' Remembered sort of dgToChkOut, written by dgToChkOut_Sorted. mintSortDirection holds a
    ''' ListSortDirection value (0 ascending, 1 descending), and mintSortColumn starts at 0, so
    ''' nothing is reapplied until a column with index above 1 has been sorted.
    ''' </summary>
    Private mintSortDirection As Integer
    Private mintSortColumn As Integer

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub InhouseGuest_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.BringToFront()
    End Sub

    Private Sub InhouseGuest_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        gstr_ResParam = ""
    End Sub

    Private Sub InhouseGuest_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon 'Change the form icon to the mdi form

            Me.AllowFormChrome = AppState.allowFormChrome
            Me.Text = MessageTokenOne & Helper.GetMessage(157504) & Format(ReferenceDate, dateFormat)

            gblnInit = False

            '-Show Inhouse Guest as default page
            With tbGuestLedger
                ' Any SelectedPageChanged raised by this assignment returns at once because
                ' gblnInit is still False.
                .SelectedIndex = gintInHouseGuest
            End With

            LastBusinessDate = ReferenceDate
            gstrRptFilter_StartDate = DateFormatting.FormatDate(CStr(ReferenceDate), False, True, True)

            ' Fills cboBuildingName first; every grid load below converts its SelectedValue with
            ' CInt.
            SalesHelpers.ShowReport(cboBuildingName, False, False, False)

            ' All five grids are loaded up front so the captions built next show real counts on
            ' every tab, not only the visible one.
            SalesHelpers.ApplyGridLayout(dgInHouse, gintInHouseGuest, CInt(cboBuildingName.SelectedValue), Me.Name)

            SalesHelpers.ApplyGridLayout(dgToChkOut, gintToChkOut, CInt(cboBuildingName.SelectedValue), Me.Name)

            SalesHelpers.ApplyGridLayout(dgCheckedOut, gintCheckedOut, CInt(cboBuildingName.SelectedValue), Me.Name)

            SalesHelpers.ApplyGridLayout(dgRes, gintRes, CInt(cboBuildingName.SelectedValue), Me.Name)

            SalesHelpers.ApplyGridLayout(dgBooking, gintBooking, CInt(cboBuildingName.SelectedValue), Me.Name)

            UpdateTextCaption()

            ' Attaches rptGuestLedger as the double-click handler for dgRes and dgToChkOut; the
            ' other three grids use Handles clauses.
            Call spdGuestLedger_DblClickSub()

            gblnInit = True

        Catch ex As Exception
            Call HandleError(gstrError & Helper.GetMessage(157508), ex.Message, "")
        End Try
    End Sub

    Private Sub tbGuestLedger_SelectedPageChanged(sender As Object, e As EventArgs) Handles tbGuestLedger.SelectedPageChanged
        If gblnInit = False Then Exit Sub

        ' Only the grid of the newly shown tab is reloaded, and captions are not refreshed here,
        ' so the other tabs keep the counts from their last load.
        Select Case tbGuestLedger.SelectedIndex
            Case gintInHouseGuest
                SalesHelpers.ApplyGridLayout(dgInHouse, gintInHouseGuest, CInt(cboBuildingName.SelectedValue), Me.Name)
            Case gintToChkOut
                SalesHelpers.ApplyGridLayout(dgToChkOut, gintToChkOut, CInt(cboBuildingName.SelectedValue), Me.Name)

                ' Reloading drops the grid's sort, so the remembered one is restored; a remembered
                ' column index of 0 or 1 is not reapplied. The Integer direction is converted to
                ' ListSortDirection by the call.
                If mintSortColumn > 1 Then
                    dgToChkOut.Sort(dgToChkOut.Columns(mintSortColumn), mintSortDirection)
                End If
            Case gintCheckedOut
                SalesHelpers.ApplyGridLayout(dgCheckedOut, gintCheckedOut, CInt(cboBuildingName.SelectedValue), Me.Name)
            Case gintRes
                SalesHelpers.ApplyGridLayout(dgRes, gintRes, CInt(cboBuildingName.SelectedValue), Me.Name)
            Case gintBooking
                SalesHelpers.ApplyGridLayout(dgBooking, gintBooking, CInt(cboBuildingName.SelectedValue), Me.Name)
        End Select

    End Sub

    Private Sub UpdateTextCaption()

        Try

            ' Adjusts the title built in Load by substituting MessageTokenOne for the phrase
            ' wherever it occurs.
            Me.Text = Replace(Me.Text, "Guests (s)", MessageTokenOne)

            ' Each caption is rebuilt from scratch with the grid's current RowCount; for example,
            ' 12 rows in dgInHouse give "In-house Guests (s) - Count 12-". The following Replace
            ' substitutes MessageTokenOne for only the first match of its phrase, because of the
            ' count argument 1.
            tbpInHouseGuest.Text = "In-house Guests (s) - Count " & dgInHouse.RowCount & "-"
            tbpInHouseGuest.Text = Replace(tbpInHouseGuest.Text, Chr(115) & " Guest Ledger, In-house Guest", MessageTokenOne, 1)

            tbpToChkOut.Text = "Due To Check-Out (s) - Count " & dgToChkOut.RowCount & "-"
            tbpToChkOut.Text = Replace(tbpToChkOut.Text, "Guests (s), Due To Check-Out", MessageTokenOne, 1)

            tbpCheckedOut.Text = "Checked-Out Guests (s) - Count " & dgCheckedOut.RowCount & "-"
            tbpCheckedOut.Text = Replace(tbpCheckedOut.Text, "Guests (s), Checked-Out", MessageTokenOne, 1)

            tbpRes.Text = "Reservations - Count " & dgRes.RowCount & "-"

            tbpBooking.Text = "Bookings - Count " & dgBooking.RowCount & "-"

        Catch ex As Exception
            Call HandleError(gstrError & Helper.GetMessage(157512), ex.Message, "")
        End Try

    End Sub

    Private Sub cboBuildingName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboBuildingName.SelectedIndexChanged
        If gblnInit = False Then Exit Sub

        ' A new building reloads every grid, unlike a tab change, which reloads one.
        SalesHelpers.ApplyGridLayout(dgInHouse, gintInHouseGuest, CInt(cboBuildingName.SelectedValue), Me.Name)
        SalesHelpers.ApplyGridLayout(dgToChkOut, gintToChkOut, CInt(cboBuildingName.SelectedValue), Me.Name)

        ' Same sort restoration as in the tab handler; it must come after the dgToChkOut reload it
        ' restores.
        If mintSortColumn > 1 Then
            dgToChkOut.Sort(dgToChkOut.Columns(mintSortColumn), mintSortDirection)
        End If

        SalesHelpers.ApplyGridLayout(dgCheckedOut, gintCheckedOut, CInt(cboBuildingName.SelectedValue), Me.Name)
        SalesHelpers.ApplyGridLayout(dgRes, gintRes, CInt(cboBuildingName.SelectedValue), Me.Name)
        SalesHelpers.ApplyGridLayout(dgBooking, gintBooking, CInt(cboBuildingName.SelectedValue), Me.Name)

        UpdateTextCaption()
    End Sub

    Private Sub btnPreview_Click(sender As Object, e As EventArgs) Handles btnPreview.Click
        Call PrintInhouseLedgerSub(False)
    End Sub

    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        Call PrintInhouseLedgerSub(True)
    End Sub

    ''' <summary>
    ''' vblnIsPrint is True from btnPrint and False from btnPreview. It only reaches the
    ''' ReservesPrinting fallback, not the external ShowReport call.
    ''' </summary>
    Private Sub PrintInhouseLedgerSub(ByVal vblnIsPrint As Boolean)
        Dim strPrintNameSpace As String = "ELTETIX.Include.Forms.Rm.Report.Home.rptRmInhouseLedger"
        Dim strDLL_FullPath As String = ActivationCode + "PG.dll"
        Dim ObjParam() As Object
        ' ReDim with 8 gives nine slots, 0 to 8. Their order must match the parameter list of the
        ' external ShowReport method, because Invoke binds arguments by position.
        ReDim ObjParam(8)
        ObjParam(0) = DbConnection
        ObjParam(1) = tbGuestLedger.SelectedIndex
        ObjParam(2) = cboBuildingName.SelectedValue
        ObjParam(3) = cboBuildingName.Text
        ObjParam(4) = ClientModuleId
        ObjParam(5) = headerText1
        ObjParam(6) = CurrentUser
        ObjParam(7) = ContactInfo
        ObjParam(8) = CurrentModule

        Try
            ' When the assembly file exists, the report type name is strPrintNameSpace plus
            ' gstr_FormName. If GetType finds no such type or GetMethod finds no ShowReport, the
            ' resulting exception lands in the Catch below and is reported through HandleError.
            If System.IO.File.Exists(strDLL_FullPath) Then
                Dim gasmPrintDLL As System.Reflection.Assembly = Reflection.Assembly.LoadFile(strDLL_FullPath)
                Dim gtypePrintDLL As Type = gasmPrintDLL.GetType(strPrintNameSpace & gstr_FormName)
                Dim gDLLOBJ As Object = Activator.CreateInstance(gtypePrintDLL)
                Dim gmethod As System.Reflection.MethodInfo = gtypePrintDLL.GetMethod("ShowReport")
                gmethod.Invoke(gDLLOBJ, ObjParam)
            Else

                ' The fallback prints the grid of the current tab; a tab index outside 0 to 4
                ' prints nothing.
                Select Case tbGuestLedger.SelectedIndex
                    Case gintInHouseGuest
                        ReservesPrinting.Print.PrintGuestLedger(dgInHouse, tbGuestLedger.SelectedIndex, CInt(cboBuildingName.SelectedValue), cboBuildingName.Text, vblnIsPrint)
                    Case gintToChkOut
                        ReservesPrinting.Print.PrintGuestLedger(dgToChkOut, tbGuestLedger.SelectedIndex, CInt(cboBuildingName.SelectedValue), cboBuildingName.Text, vblnIsPrint)
                    Case gintCheckedOut
                        ReservesPrinting.Print.PrintGuestLedger(dgCheckedOut, tbGuestLedger.SelectedIndex, CInt(cboBuildingName.SelectedValue), cboBuildingName.Text, vblnIsPrint)
                    Case gintRes
                        ReservesPrinting.Print.PrintGuestLedger(dgRes, tbGuestLedger.SelectedIndex, CInt(cboBuildingName.SelectedValue), cboBuildingName.Text, vblnIsPrint)
                    Case gintBooking
                        ReservesPrinting.Print.PrintGuestLedger(dgBooking, tbGuestLedger.SelectedIndex, CInt(cboBuildingName.SelectedValue), cboBuildingName.Text, vblnIsPrint)
                End Select

                ' PreviewReport is cleared only after the fallback print; the reflection branch
                ' leaves it as it is.
                PreviewReport = Nothing

            End If
        Catch ex As Exception
            Call HandleError(gstrError & Helper.GetMessage(157516), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Shared double-click handler for dgRes and dgToChkOut, wired in spdGuestLedger_DblClickSub.
    ''' It branches on the selected tab rather than on sender, and it reads the first selected row
    ''' rather than e.RowIndex, so that row must be the clicked one.
    ''' </summary>
    Private Sub rptGuestLedger(sender As Object, e As DataGridViewCellEventArgs)
        Dim intBookingId As Integer
        Dim intGuestId As Integer
        Dim intRoomNo As Integer
        Dim intReservationId As Integer
        Dim intRow As Integer
        Dim intRoomId As Integer
        ' Values a branch does not set reach TapeChartForm as these defaults: days difference 0,
        ' reservation type 0, building -1.
        Dim intDaysDiff As Integer = 0
        Dim intRsvType As Integer = 0
        Dim intBuildingId As Integer = -1

        Try

            ' RowIndex -1 is the column header row.
            If e.RowIndex = -1 Then Exit Sub

            ' sender is Object, so SelectedRows and Item are resolved late-bound. An empty
            ' selection throws here, and the Catch reports it.
            intRow = sender.SelectedRows(0).Index

            Select Case tbGuestLedger.SelectedIndex
                ' Guest tabs: column 0 holds the guest id, and LoadRangeValues is given the room,
                ' building, reservation and booking locals along with it.
                Case gintInHouseGuest, gintToChkOut, gintCheckedOut
                    intGuestId = sender.Item(0, intRow).Value
                    SalesHelpers.LoadRangeValues(intGuestId, intRoomId, intBuildingId, intReservationId, intBookingId)
                ' Reservation tab: column 0 holds the reservation id; the guest id becomes -1, the
                ' reservation type 7 and ActiveRequestCount 3.
                Case gintRes
                    intGuestId = -1
                    intReservationId = sender.Item(0, intRow).Value

                    SalesHelpers.LoadRangeBounds(intReservationId, intRoomId, intBuildingId, intBookingId)

                    intRsvType = 7
                    ActiveRequestCount = 3
                ' Booking tab: only the booking id from column 0 is known. The days value is the
                ' numeric prefix of QueryString("00:" & id), and Val yields 0 when there is none;
                ' for example, "3 nights" gives 3.
                Case gintBooking
                    intGuestId = -1
                    intReservationId = -1
                    intRoomId = -1
                    intBookingId = sender.Item(0, intRow).Value
                    intDaysDiff = CInt(Val(DatabaseModule.QueryString("00:" & intBookingId)))
                    ActiveRequestCount = 7
            End Select

            intRoomNo = CInt(Val(My.Forms.TapeChartForm.QueryReportValue(intRoomId, 1)))
            ' All ids are handed to TapeChartForm and the room id is stored in sender.Tag before
            ' ApplyFloorSelection is called with the grid itself as sender.
            My.Forms.TapeChartForm.SetPageSize(intReservationId)
            My.Forms.TapeChartForm.SetColumnCount(intBookingId)
            My.Forms.TapeChartForm.SetTimeoutSeconds(intBuildingId)
            My.Forms.TapeChartForm.SetMaxRetries(intDaysDiff)
            My.Forms.TapeChartForm.SetRowCount(intRsvType)
            sender.Tag = intRoomId
            My.Forms.TapeChartForm.ApplyFloorSelection(sender, e)

            ' After the tape chart call, every grid is reloaded, the same row index is selected
            ' again in the clicked grid, and the captions are refreshed.
            SalesHelpers.ApplyGridLayout(dgInHouse, gintInHouseGuest, CInt(cboBuildingName.SelectedValue), Me.Name)
            SalesHelpers.ApplyGridLayout(dgToChkOut, gintToChkOut, CInt(cboBuildingName.SelectedValue), Me.Name)
            SalesHelpers.ApplyGridLayout(dgCheckedOut, gintCheckedOut, CInt(cboBuildingName.SelectedValue), Me.Name)
            SalesHelpers.ApplyGridLayout(dgRes, gintRes, CInt(cboBuildingName.SelectedValue), Me.Name)
            SalesHelpers.ApplyGridLayout(dgBooking, gintBooking, CInt(cboBuildingName.SelectedValue), Me.Name)

            SalesHelpers.SelectRowAndCell(sender, intRow)

            UpdateTextCaption()

        Catch ex As Exception
            Call HandleError(gstrError & Helper.GetMessage(157520), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Must run once, from Load; AddHandler adds another subscription on each call, so a second
    ''' call would make each double-click run rptGuestLedger twice.
    ''' </summary>
    Private Sub spdGuestLedger_DblClickSub()

        AddHandler dgRes.CellDoubleClick, AddressOf rptGuestLedger
        AddHandler dgToChkOut.CellDoubleClick, AddressOf rptGuestLedger

    End Sub

    ''' <summary>
    ''' Bookings grid handler: the column 0 value goes to SetColumnCount, while SetPageSize,
    ''' SetTimeoutSeconds and the grid Tag all get -1.
    ''' </summary>
    Private Sub dgBooking_DoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgBooking.CellDoubleClick
        Dim intReservationId As Integer
        Dim intRow As Integer
        Dim intDaysDiff As Integer

        Try

            If e.RowIndex = -1 Then Exit Sub

            ' Guards against an empty grid before SelectedRows(0) is read.
            If dgBooking.RowCount = 0 Then Exit Sub

            ' ActiveRequestCount is set before any row is read, so it stays 7 even if a later step
            ' throws.
            ActiveRequestCount = 7

            intRow = dgBooking.SelectedRows(0).Index

            intReservationId = dgBooking.Item(0, intRow).Value
            ' Days value taken as in the booking branch of rptGuestLedger: the numeric prefix of
            ' the query result, or 0.
            intDaysDiff = CInt(Val(DatabaseModule.QueryString("00:" & dgBooking.Item(0, intRow).Value & "")))

            My.Forms.TapeChartForm.SetColumnCount(intReservationId)
            My.Forms.TapeChartForm.SetPageSize(-1)
            My.Forms.TapeChartForm.SetTimeoutSeconds(-1)
            My.Forms.TapeChartForm.SetMaxRetries(intDaysDiff)
            sender.Tag = -1
            My.Forms.TapeChartForm.ApplyFloorSelection(sender, e)

            ' Only dgBooking and dgRes are reloaded here.
            SalesHelpers.ApplyGridLayout(dgBooking, gintBooking, CInt(cboBuildingName.SelectedValue), Me.Name)
            SalesHelpers.ApplyGridLayout(dgRes, gintRes, CInt(cboBuildingName.SelectedValue), Me.Name)

            SalesHelpers.SelectRowAndCell(dgBooking, intRow)

            Call UpdateTextCaption()

            ' gstr_ResParam is cleared only after the whole sequence succeeds; FormClosing clears
            ' it as well.
            gstr_ResParam = ""
        Catch ex As Exception
            Call HandleError(gstrError & Helper.GetMessage(157524), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' In-house grid handler. Rows whose column 0 is not a positive guest id are ignored. Unlike
    ''' rptGuestLedger, it also sets ActiveDay to the room id and does not pass the days or
    ''' reservation type values.
    ''' </summary>
    Private Sub dg_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgInHouse.CellDoubleClick
        Dim intBuildingId As Integer = -1
        Dim intGuestId As Integer = -1
        Dim intBookingId As Integer = -1
        Dim intReservationId As Integer = -1
        Dim intRow As Integer
        Dim intRoomId As Integer
        Dim intRoomNo As Integer

        Try

            ' Or evaluates both sides, but neither can throw, so this behaves like OrElse here.
            If e.RowIndex = -1 Or dgInHouse.RowCount = 0 Then Exit Sub

            intRow = dgInHouse.SelectedRows(0).Index

            intGuestId = dgInHouse.Item(0, intRow).Value

            If intGuestId > 0 Then
                SalesHelpers.LoadRangeValues(intGuestId, intRoomId, intBuildingId, intReservationId, intBookingId)

                intRoomNo = CInt(Val(My.Forms.TapeChartForm.QueryReportValue(intRoomId, 1)))

                My.Forms.TapeChartForm.ActiveDay = intRoomId
                My.Forms.TapeChartForm.SetPageSize(intReservationId)
                My.Forms.TapeChartForm.SetColumnCount(intBookingId)
                My.Forms.TapeChartForm.SetTimeoutSeconds(intBuildingId)
                sender.Tag = intRoomId
                My.Forms.TapeChartForm.ApplyFloorSelection(sender, e)

                ' Only the three guest grids are reloaded.
                SalesHelpers.ApplyGridLayout(dgInHouse, gintInHouseGuest, CInt(cboBuildingName.SelectedValue), Me.Name)
                SalesHelpers.ApplyGridLayout(dgToChkOut, gintToChkOut, CInt(cboBuildingName.SelectedValue), Me.Name)
                SalesHelpers.ApplyGridLayout(dgCheckedOut, gintCheckedOut, CInt(cboBuildingName.SelectedValue), Me.Name)

                SalesHelpers.SelectRowAndCell(dgInHouse, intRow)

                Call UpdateTextCaption()
                gstr_ResParam = ""
            End If

        Catch ex As Exception
            Call HandleError(gstrError & Helper.GetMessage(157528), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Checked-out grid handler. It follows the in-house handler but first checks that the room's
    ''' current guest is the clicked one.
    ''' </summary>
    Private Sub dg2_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgCheckedOut.CellDoubleClick
        Dim intBookingId As Integer
        Dim intGuestId As Integer
        Dim intRoomNo As Integer
        Dim intBuildingId As Integer = -1
        Dim intReservationId As Integer
        Dim intRow As Integer
        Dim intRoomId As Integer
        Dim intRoomGuestId As Integer
        Dim strMsg As String

        Try

            If e.RowIndex = -1 Or dgCheckedOut.RowCount = 0 Then Exit Sub

            intRow = dgCheckedOut.SelectedRows(0).Index
            intGuestId = dgCheckedOut.Item(0, intRow).Value

            If intGuestId > 0 Then
                SalesHelpers.LoadRangeValues(intGuestId, intRoomId, intBuildingId, intReservationId, intBookingId)

                intRoomNo = CInt(Val(My.Forms.TapeChartForm.QueryReportValue(intRoomId, 1)))

                My.Forms.TapeChartForm.ActiveDay = intRoomId
                My.Forms.TapeChartForm.SetPageSize(intReservationId)
                My.Forms.TapeChartForm.SetColumnCount(intBookingId)
                My.Forms.TapeChartForm.SetTimeoutSeconds(intBuildingId)

                ' The guest id returned for this room and building is compared with the clicked
                ' guest. On a mismatch the user is told and ApplyFloorSelection is skipped,
                ' although the TapeChartForm setters above have already run.
                intRoomGuestId = DatabaseModule.ExecuteStoredProcedure(intRoomId, intBuildingId)
                If intGuestId <> intRoomGuestId Then
                    strMsg = ""
                    strMsg = Helper.GetMessage(157532)
                    strMsg = strMsg & Helper.GetMessage(157536)
                    ' Placeholders in the message are the gstr_Param values preceded by an
                    ' apostrophe, Chr(39); for example, an apostrophe followed by gstr_Param1
                    ' becomes AppName.
                    strMsg = strMsg.Replace(Chr(39) & gstr_Param1, AppName)
                    strMsg = strMsg.Replace(Chr(39) & gstr_Param2, MessageTokenOne)
                    strMsg = strMsg.Replace(Chr(39) & gstr_Param3, gc_RoomTitle)

                    zaldetiaMsgBox.Show(strMsg, AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

                    Exit Sub
                End If

                sender.Tag = intRoomId
                My.Forms.TapeChartForm.ApplyFloorSelection(sender, e)

                SalesHelpers.ApplyGridLayout(dgCheckedOut, gintCheckedOut, CInt(cboBuildingName.SelectedValue), Me.Name)

                SalesHelpers.SelectRowAndCell(dgCheckedOut, intRow)

                Call UpdateTextCaption()
                gstr_ResParam = ""
            End If

        Catch ex As Exception
            Call HandleError(gstrError & Helper.GetMessage(157540), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Stores the sort so the tab and building handlers can restore it after reloading dgToChkOut.
    ''' </summary>
    Private Sub dgToChkOut_Sorted(sender As Object, e As EventArgs) Handles dgToChkOut.Sorted
        Try
            ' DataGridView SortOrder is None 0, Ascending 1, Descending 2; subtracting 1 maps it
            ' onto ListSortDirection, so Descending 2 becomes 1.
            mintSortDirection = dgToChkOut.SortOrder - 1
            mintSortColumn = dgToChkOut.SortedColumn.Index

        Catch ex As Exception
            Call HandleError(gstrError & Helper.GetMessage(157544), ex.Message, "")
        End Try
    End Sub

End Class
