' A modal dialog that moves a lease onto another unit or swaps units with another lease, then
' hands the chosen unit and customer back to the caller. ShowUnitDialog copies the caller's lease,
' unit, customer, dates and filter IDs into fields and shows the form. Form_Load then fills the
' building, floor and unit-type combos and the candidate grid through ReportService2. The combo
' and option handlers rebuild that grid with m_iMode, which is 1 while optChangeUnit is checked
' and 2 while optExchangeUnit is checked. btnChangeUnit_Click validates the selected row, writes
' through CheckInInfoLoader and ReportService2, and sets m_bResult, which ShowUnitDialog reads
' after the form closes.
Imports ELTETIX.Libraries.Common

Public Class UnitChangeForm
    ''' <summary>
    ''' Prefix for every HandleError call in this class, so each error report names this form along
    ''' with a per-method suffix from the string table.
    ''' </summary>
    Private m_sClassName As String = Resources2.StringTable.GetString2(205392)
    Private m_objReport As ReportService2
    ''' <summary>
    ''' Set False at the start of Form_Load and True only at its end, so the SelectedIndexChanged
    ''' and option handlers do nothing while the combos are bound during load. If loading throws, it
    ''' stays False and those handlers stay inert.
    ''' </summary>
    Private m_bFormLoaded As Boolean ' Form Load 旗號

    ''' <summary>
    ''' Set to 1 or 2 from whichever option is checked and passed to every BuildReportGrid call, so
    ''' the grid's content follows the selected mode.
    ''' </summary>
    Private m_iMode As Integer
    ''' <summary>
    ''' The lease's current unit and customer as passed in. A customer value of zero or less changes
    ''' the unit-type query and the change type computed in btnChangeUnit_Click.
    ''' </summary>
    Private m_iUnitID As Integer
    Private m_iCustomerID As Integer
    Private m_iLeaseID As Integer
    Private m_dtStart As Date '開始
    Private m_dtEnd As Date '結束
    ''' <summary>
    ''' False until InsertRecord (change) or SubmitRequest (exchange) succeeds. ShowUnitDialog
    ''' copies the new unit and customer back only when this is True.
    ''' </summary>
    Private m_bResult As Boolean
    ''' <summary>
    ''' Filled from the selected grid row (cells 0 and 9) in btnChangeUnit_Click and returned
    ''' through ShowUnitDialog's ByRef parameters.
    ''' </summary>
    Private m_iNewUnitID As Integer
    Private m_iBuildingID As Integer
    ''' <summary>
    ''' Floor and unit type to preselect in the combos. If the value is not in the bound list, the
    ''' first item is chosen instead.
    ''' </summary>
    Private m_iFloorID As Integer
    Private m_iUnitTypeID As Integer
    ''' <summary>
    ''' Lease number passed to every CheckInInfoLoader call, to InsertRecord and SubmitRequest, and
    ''' to AppState.LogMessage.
    ''' </summary>
    Private m_sLeaseNo As String
    Private m_iNewCustomerID As Integer
    ''' <summary>
    ''' Passed to InsertRecord and SaveDailyEntries to identify the lease-unit link being replaced
    ''' in change mode.
    ''' </summary>
    Private m_iLeaseUnitID As Integer

    Public Sub New()

        ' 此為設計工具所需的呼叫。
        InitializeComponent()

        ' 在 InitializeComponent() 呼叫之後加入任何初始設定。
    End Sub

    ''' <summary>
    ''' Only iUnitID and iCustomerID are ByRef, and they change only when the dialog ends with
    ''' m_bResult True. Example: the caller passes unit 12 and customer 0, and the user picks a row
    ''' whose cell 0 is 30 and cell 9 is 7. If the change succeeds, iUnitID becomes 30, iCustomerID
    ''' becomes 7 and the result is True. Closing with btnClose, or any exception, returns False and
    ''' leaves 12 and 0 unchanged.
    ''' </summary>
    Public Function ShowUnitDialog(ByVal sLeaseNo As String, ByRef iUnitID As Integer, ByRef iCustomerID As Integer, ByVal iLeaseID As Integer, ByVal iLeaseUnitID As Integer, ByVal dtStart As Date, ByVal dtEnd As Date, ByVal iBuildingID As Integer, ByVal iFloorID As Integer, ByVal iUnitTypeID As Integer) As Boolean
        Try

            m_sLeaseNo = sLeaseNo
            m_iUnitID = iUnitID
            m_iCustomerID = iCustomerID
            m_iLeaseID = iLeaseID
            m_iLeaseUnitID = iLeaseUnitID
            m_dtStart = dtStart
            m_dtEnd = dtEnd
            m_iBuildingID = iBuildingID
            m_iFloorID = iFloorID
            m_iUnitTypeID = iUnitTypeID

            ' The field persists between calls on the same form instance, so it is cleared before
            ' showing to keep an earlier success from being reported again.
            m_bResult = False
            ' Blocks until Me.Close. Form_Load and InitData read the fields assigned above, so
            ' those assignments must come before this call.
            Me.ShowDialog()

            ' 設定回傳值
            If m_bResult Then
                iUnitID = m_iNewUnitID
                iCustomerID = m_iNewCustomerID
            End If

            Return m_bResult
        Catch ex As Exception
            AppState.HandleError(m_sClassName & Resources2.StringTable.GetString2(205580), ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds the unit-type query from string-table fragments plus named parameters and binds it to
    ''' cboUnitType. The query is always scoped by site and the selected building. A positive floor
    ''' value adds a floor condition, and a lease with no customer adds a condition on m_iUnitID.
    ''' Because it reads cboFloorName, it must run after LoadFloors.
    ''' </summary>
    Private Sub LoadUnitTypes(ByVal sUnitState As String)
        Dim f_dicParams As Dictionary(Of String, String) = Nothing
        Dim f_sSql As String = ""
        Try
            f_dicParams = New Dictionary(Of String, String)
            f_sSql = Resources2.StringTable.GetString2(205584)
            f_sSql &= Resources2.StringTable.GetString2(205588)
            f_dicParams.Add(Resources2.StringTable.GetString2(205592), AppState.SiteId)
            ' Val turns the combo's SelectedValue into a number before it is stored as a
            ' parameter.
            f_dicParams.Add(Resources2.StringTable.GetString2(205596), Val(Me.cboBuildingName.SelectedValue))

            ' The floor condition and its parameter are added only when the floor combo holds a
            ' positive value. Otherwise the list is filtered by building alone.
            If Me.cboFloorName.SelectedValue > 0 Then
                f_sSql &= Resources2.StringTable.GetString2(205600)
                f_dicParams.Add(Resources2.StringTable.GetString2(205604), Val(Me.cboFloorName.SelectedValue))
            End If

            ' When the lease has no customer (m_iCustomerID of 0 or less), an extra condition
            ' parameterised with the current unit ID is added.
            If m_iCustomerID <= 0 Then
                f_sSql &= Resources2.StringTable.GetString2(205608)
                f_dicParams.Add(Resources2.StringTable.GetString2(205612), m_iUnitID)
            End If

            ' The closing fragment goes after every optional condition, so any new condition must
            ' be appended above this line.
            f_sSql &= Resources2.StringTable.GetString2(205616)
            DatabaseModule.BindLookupWithParameters(f_sSql, Me.cboUnitType, f_dicParams, False, False)

            ' Tries to reselect the caller's unit type. If it is absent from the bound list,
            ' SelectedValue reads Nothing and the first item is taken. An empty list is left with
            ' no selection.
            Me.cboUnitType.SelectedValue = m_iUnitTypeID
            If Me.cboUnitType.SelectedValue Is Nothing Then
                If Me.cboUnitType.Items.Count > 0 Then
                    Me.cboUnitType.SelectedIndex = 0
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(m_sClassName & Resources2.StringTable.GetString2(205620), ex.Message, "")
        Finally
            If Not f_dicParams Is Nothing Then
                f_dicParams = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Binds cboFloorName to the floors of the selected building for the current site, then
    ''' preselects m_iFloorID or falls back to the first floor. LoadUnitTypes depends on the floor
    ''' chosen here.
    ''' </summary>
    Private Sub LoadFloors(ByVal sUnitState As String)
        Dim f_dicParams As Dictionary(Of String, String) = Nothing
        Dim f_sSql As String = ""
        Try
            f_dicParams = New Dictionary(Of String, String)

            f_sSql = Resources2.StringTable.GetString2(205624)
            f_dicParams.Add(Resources2.StringTable.GetString2(205628), AppState.SiteId)
            f_dicParams.Add(Resources2.StringTable.GetString2(205632), Me.cboBuildingName.SelectedValue)
            DatabaseModule.BindLookupWithParameters(f_sSql, Me.cboFloorName, f_dicParams, False, False)

            ' A floor ID not in the list leaves SelectedValue as Nothing, which triggers the
            ' fallback to index 0 below.
            Me.cboFloorName.SelectedValue = m_iFloorID
            If Me.cboFloorName.SelectedValue Is Nothing Then
                If Me.cboFloorName.Items.Count > 0 Then
                    Me.cboFloorName.SelectedIndex = 0
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(m_sClassName & Resources2.StringTable.GetString2(205636), ex.Message, "")
        Finally
            f_dicParams = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Order matters: buildings first, then floors (need a building), then unit types (need
    ''' building and floor), then the grid (needs all three). m_bFormLoaded is still False here, so
    ''' the combo events raised by binding are ignored and this method builds the first grid itself.
    ''' </summary>
    Private Sub InitData()
        Try
            SalesHelpers.ShowReport(Me.cboBuildingName, False, False, True)
            If Me.cboBuildingName.SelectedValue Is Nothing Then
                If Me.cboBuildingName.Items.Count > 0 Then
                    Me.cboBuildingName.SelectedIndex = 0
                End If
            End If

            LoadFloors(1)
            LoadUnitTypes(1)

            ' The dialog always opens in mode 1 with optChangeUnit checked.
            Me.optChangeUnit.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked
            m_iMode = 1

            ' Lookup tables are loaded only here, before the first BuildReportGrid. Later rebuilds
            ' reuse them.
            m_objReport.LoadLookupTables()
            m_objReport.BuildReportGrid(Me.dgSelectUnits, Me.cboUnitType.SelectedValue, Me.cboBuildingName.SelectedValue, Me.cboFloorName.SelectedValue, m_iMode, m_iUnitID, m_iCustomerID, m_dtStart, m_dtEnd, m_iLeaseID)
            ShowRecordCount(Me.KryptonHeaderGroup1.ValuesSecondary, Me.dgSelectUnits)

            ' Exchange is disabled when the lease ends on or before AppState.ReferenceDate.
            ' Example: if both are 3 Mar it is disabled, and an end of 4 Mar enables it. Each
            ' selected row's end date is checked against the same date in btnChangeUnit_Click.
            If m_dtEnd.Date <= AppState.ReferenceDate Then
                Me.optExchangeUnit.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.[False]
            Else
                Me.optExchangeUnit.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.[True]
            End If
        Catch ex As Exception
            AppState.HandleError(m_sClassName & Resources2.StringTable.GetString2(205640), ex.Message, "")
        End Try
    End Sub

#Region "事件..."
    Private Sub Form_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Raises the dialog above other windows each time it is activated.
        Me.BringToFront()
    End Sub

    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            m_bFormLoaded = False

            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome

            ' Above 96 DPI the main group's header content and button padding are tightened with
            ' negative values.
            If GetDPI(Me) > 96 Then
                Me.gbMain.StateCommon.HeaderPrimary.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
                Me.gbMain.StateCommon.HeaderPrimary.ButtonPadding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
            End If

            ' Must exist before InitData, which calls LoadLookupTables and BuildReportGrid on it.
            m_objReport = New ReportService2()

            ' Runs before InitData, so placeholder text in the designer captions is replaced
            ' before the dialog appears.
            SetCaptions()

            InitData()

            m_bFormLoaded = True
        Catch ex As Exception
            AppState.HandleError(m_sClassName & Resources2.StringTable.GetString2(205644), ex.Message, "")
        End Try

    End Sub

    Private Sub cboUnitType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboUnitType.SelectedIndexChanged
        Try
            ' Skipped during load and while AppState.IsBusy, so programmatic rebinding does not
            ' rebuild the grid more than once.
            If m_bFormLoaded = False Or AppState.IsBusy Then Exit Sub

            m_objReport.BuildReportGrid(Me.dgSelectUnits, Me.cboUnitType.SelectedValue, Me.cboBuildingName.SelectedValue, Me.cboFloorName.SelectedValue, m_iMode, m_iUnitID, m_iCustomerID, m_dtStart, m_dtEnd, m_iLeaseID)
            ShowRecordCount(Me.KryptonHeaderGroup1.ValuesSecondary, Me.dgSelectUnits)
        Catch ex As Exception
            AppState.HandleError(m_sClassName & Resources2.StringTable.GetString2(205648), ex.Message, "")
        End Try
    End Sub


    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            Me.Close()
        Catch ex As Exception
            AppState.HandleError(m_sClassName & Resources2.StringTable.GetString2(205652), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Commits the selection. It reads the selected row, computes a change type, and runs checks
    ''' that may each abort. Then it either moves the lease to the new unit (change mode) or swaps
    ''' periods and units with the target lease (exchange mode). Finally it refreshes the tape chart
    ''' view and closes. Where a step fails after the ReservationForm values were set, most paths
    ''' put back the values saved at the start.
    ''' </summary>
    Private Sub btnChangeUnit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnChangeUnit.Click
        Dim f_sMsg As String = ""
        Dim f_iTargetLeaseID As Integer = 0
        Dim f_iTargetGroupID As Integer = 0
        Dim f_iChangeType As Integer = 0
        Dim f_iContractID As Integer = 0
        Dim f_bRecalculate As Boolean = False
        ' The last business date is captured at entry. If any call below changes
        ' AppState.LastBusinessDate, it is restored near the end.
        Dim f_dtMainDate As Date = AppState.LastBusinessDate.Date
        Dim f_iUnitType As Integer = 0
        Dim f_iUnitKind As Integer
        Dim f_dtStart, f_dtEnd As Date
        Dim f_iSwapUnitID, f_iSwapCustomerID As Integer
        Dim f_iSavedUnitID, f_iSavedCustomerID, f_iSavedUnitType As Integer
        Dim f_iNewType, f_iOldType As Integer
        Try

            ' The lease form's unit, customer and unit type are captured before SetInt1 and the
            ' related calls change them. The failure paths below restore these captured values.
            f_iSavedUnitID = My.Forms.ReservationForm.GetInt1()
            f_iSavedCustomerID = My.Forms.ReservationForm.GetInt2()
            f_iSavedUnitType = My.Forms.ReservationForm.GetInt6()

            ' Every selected row overwrites the same variables, so the last row in SelectedRows
            ' decides. With no selected rows the process stops here. Column positions must match
            ' the grid that BuildReportGrid builds.
            If Me.dgSelectUnits.SelectedRows.Count = 0 Then Exit Sub
            For f_iIndex As Integer = 0 To Me.dgSelectUnits.SelectedRows.Count - 1
                m_iNewUnitID = Me.dgSelectUnits.SelectedRows(f_iIndex).Cells(0).Value '選定單元
                m_iNewCustomerID = Me.dgSelectUnits.SelectedRows(f_iIndex).Cells(9).Value '所屬客戶
                f_iContractID = Me.dgSelectUnits.SelectedRows(f_iIndex).Cells(10).Value
                f_iTargetGroupID = Me.dgSelectUnits.SelectedRows(f_iIndex).Cells(4).Value
                f_iTargetLeaseID = Me.dgSelectUnits.SelectedRows(f_iIndex).Cells(5).Value
                f_iUnitKind = Me.dgSelectUnits.SelectedRows(f_iIndex).Cells(3).Value

                ' The unit type comes from AppState.IndexMap keyed by the new unit ID. In change
                ' mode it is stored on ReservationForm through SetInt6.
                f_iUnitType = AppState.IndexMap(m_iNewUnitID)
            Next

            ' Change type from whether the old and new sides have a customer: both → 4, old only →
            ' 3, new only → 2, neither → 1. Example: m_iCustomerID 0 and a row customer of 7 give
            ' 2. The value is passed to InsertRecord or SubmitRequest.
            If m_iCustomerID > 0 Then
                If m_iNewCustomerID > 0 Then
                    f_iChangeType = 4
                Else
                    f_iChangeType = 3
                End If
            Else
                If m_iNewCustomerID > 0 Then
                    f_iChangeType = 2
                Else
                    f_iChangeType = 1
                End If
            End If

            ' In change mode ReservationForm receives the new unit, customer and type before
            ' validation, so the later aborts in this mode restore the saved values.
            If Me.optChangeUnit.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked Then
                My.Forms.ReservationForm.SetInt1(m_iNewUnitID)
                My.Forms.ReservationForm.SetInt2(m_iNewCustomerID)
                My.Forms.ReservationForm.SetInt6(f_iUnitType)

                ' The status warning applies only when AppState.IsCodeChanged is set. A status of
                ' 4 or 5 from QueryReportValue asks Yes/No with Yes as the default. No restores
                ' the saved values and aborts, and Yes continues.
                If AppState.IsCodeChanged Then
                    '檢查要異動的單元的租約狀態
                    Dim f_iStatus As Integer = My.Forms.TapeChartForm.QueryReportValue(m_iNewUnitID, 2)
                    If f_iStatus = 4 Or f_iStatus = 5 Then
                        '發出警告訊息
                        f_sMsg = Localizer.GetMessage(871, Resources2.StringTable.GetString2(205656))
                        f_sMsg = Replace(f_sMsg, Resources2.StringTable.GetString2(205660), AppState.AppName)
                        f_sMsg = Replace(f_sMsg, Resources2.StringTable.GetString2(205664), AppState.ContactAddress)
                        f_sMsg = Replace(f_sMsg, Resources2.StringTable.GetString2(205668), AppState.ContactPhone)
                        If zaldetiaMsgBox.Show(f_sMsg, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.No Then
                            My.Forms.ReservationForm.SetInt1(f_iSavedUnitID)
                            My.Forms.ReservationForm.SetInt2(f_iSavedCustomerID)
                            My.Forms.ReservationForm.SetInt6(f_iSavedUnitType)
                            Exit Sub
                        End If
                    End If
                End If
            End If


            ' 目標單元檢查
            If AppState.FindMatchingRecord(f_iTargetGroupID, m_iNewUnitID, f_iTargetLeaseID, -1, -1, "", f_iContractID, "", "") = True Then
                f_sMsg = Localizer.GetMessage(872, Resources2.StringTable.GetString2(205672))
                f_sMsg = Replace(f_sMsg, Resources2.StringTable.GetString2(205676), AppState.AppName)
                zaldetiaMsgBox.Show(f_sMsg, AppState.AppTitle, MessageBoxIcon.Error)
                If Me.optChangeUnit.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked Then
                    My.Forms.ReservationForm.SetInt1(f_iSavedUnitID)
                    My.Forms.ReservationForm.SetInt2(f_iSavedCustomerID)
                    My.Forms.ReservationForm.SetInt6(f_iSavedUnitType)
                End If
                Exit Sub
            End If

            ' Change mode checks the new unit with mode arguments 1 and exchange mode with 2. On
            ' failure only the change branch needs to restore ReservationForm.
            If Me.optChangeUnit.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked Then
                ' 選定異動單元檢查
                If AppState.CheckRecordStatus(m_iNewUnitID, 1, m_iNewCustomerID, 1) Then
                    f_sMsg = Localizer.GetMessage(873, Resources2.StringTable.GetString2(205680))
                    f_sMsg = Replace(f_sMsg, Resources2.StringTable.GetString2(205684), AppState.AppName)
                    zaldetiaMsgBox.Show(f_sMsg, AppState.AppTitle, MessageBoxIcon.Error)
                    My.Forms.ReservationForm.SetInt1(f_iSavedUnitID)
                    My.Forms.ReservationForm.SetInt2(f_iSavedCustomerID)
                    My.Forms.ReservationForm.SetInt6(f_iSavedUnitType)
                    Exit Sub
                End If
            Else
                ' 若為互換
                ' 選定互換單元檢查
                If AppState.CheckRecordStatus(m_iNewUnitID, 2, m_iNewCustomerID, 2) Then
                    f_sMsg = Localizer.GetMessage(873, Resources2.StringTable.GetString2(205688))
                    f_sMsg = Replace(f_sMsg, Resources2.StringTable.GetString2(205692), AppState.AppName)
                    zaldetiaMsgBox.Show(f_sMsg, AppState.AppTitle, MessageBoxIcon.Error)
                    Exit Sub
                End If
            End If
            ' A True result ends the click here, with no lease writes.
            If AppState.CheckStaleRecords() = True Then
                Exit Sub
            End If

            ' Per selected row in exchange mode, cells 6 and 7 hold start and end dates, which are
            ' parsed through DateFormatting. If the row ends on or after m_dtEnd, the swap uses
            ' the row's dates and the current unit and customer. Otherwise it uses this lease's
            ' dates and the new unit and customer. Example: with m_dtEnd 31 Mar, a row ending 15
            ' Apr uses its own dates and m_iUnitID, while a row ending 20 Mar uses m_dtStart to
            ' m_dtEnd and m_iNewUnitID.
            If Me.optExchangeUnit.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked Then
                For f_iIndex As Integer = 0 To Me.dgSelectUnits.SelectedRows.Count - 1
                    f_iTargetLeaseID = Me.dgSelectUnits.SelectedRows(f_iIndex).Cells(5).Value
                    If CType(DateFormatting.FormatDate(Me.dgSelectUnits.SelectedRows(f_iIndex).Cells(7).Value.ToString(), True, True, True), Date) >= m_dtEnd Then
                        f_dtEnd = CType(DateFormatting.FormatDate(Me.dgSelectUnits.SelectedRows(f_iIndex).Cells(7).Value.ToString(), True, True, True), Date)
                        f_dtStart = CType(DateFormatting.FormatDate(Me.dgSelectUnits.SelectedRows(f_iIndex).Cells(6).Value.ToString(), True, True, True), Date)
                        f_iSwapUnitID = m_iUnitID
                        f_iSwapCustomerID = m_iCustomerID
                    ElseIf CType(DateFormatting.FormatDate(Me.dgSelectUnits.SelectedRows(f_iIndex).Cells(7).Value.ToString(), True, True, True), Date) < m_dtEnd Then
                        f_dtEnd = m_dtEnd
                        f_dtStart = m_dtStart
                        f_iSwapUnitID = m_iNewUnitID
                        f_iSwapCustomerID = m_iNewCustomerID
                    End If

                    ' A row already ended on or before ReferenceDate stops the exchange before any
                    ' writes are made.
                    If CType(DateFormatting.FormatDate(Me.dgSelectUnits.SelectedRows(f_iIndex).Cells(7).Value.ToString(), True, True, True), DateTime) <= AppState.ReferenceDate Then
                        f_sMsg = Localizer.GetMessage(874, Resources2.StringTable.GetString2(205696)) & Resources2.StringTable.GetString2(205700) & Localizer.GetMessage(875, Resources2.StringTable.GetString2(205704))
                        f_sMsg = Replace(f_sMsg, Resources2.StringTable.GetString2(205708), AppState.AppName)
                        zaldetiaMsgBox.Show(f_sMsg, AppState.AppTitle, MessageBoxIcon.Error)
                        Exit Sub
                    End If
                Next
            End If

            ' Cleared again before the writes, so only a successful InsertRecord or SubmitRequest
            ' below can set it.
            m_bResult = False

            ' Change mode: SaveRoomRecord runs first. If HasRecords finds records for the lease
            ' number, the user confirms. No repeats the same SaveRoomRecord call, restores
            ' ReservationForm and aborts. Both paths then write schedule entries for the new unit,
            ' and f_bRecalculate is True only when records were found.
            If Me.optChangeUnit.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked Then
                Dim f_objLease As New CheckInInfoLoader
                f_objLease.SaveRoomRecord(m_iLeaseID, m_sLeaseNo, 1, False, m_dtStart, m_dtEnd, False, m_dtStart, m_dtEnd, True)

                '檢查異動單元的租約中未收租金的帳單
                If f_objLease.HasRecords(m_sLeaseNo) Then
                    f_bRecalculate = True
                    f_sMsg = Resources2.StringTable.GetString2(205712)
                    f_sMsg = f_sMsg & Resources2.StringTable.GetString2(205716) & AppState.GetLookupText(-1, -1, m_iNewUnitID).ToString & Resources2.StringTable.GetString2(205720)
                    f_sMsg &= Resources2.StringTable.GetString2(205724)
                    f_sMsg = f_sMsg.Replace(Resources2.StringTable.GetString2(205728), AppState.AppName)
                    f_sMsg = f_sMsg.Replace(Resources2.StringTable.GetString2(205732), AppState.MessageTokenOne)

                    If zaldetiaMsgBox.Show(f_sMsg, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                        f_objLease.SaveRoomRecord(m_iLeaseID, m_sLeaseNo, 1, False, m_dtStart, m_dtEnd, False, m_dtStart, m_dtEnd, True)
                        My.Forms.ReservationForm.SetInt1(f_iSavedUnitID)
                        My.Forms.ReservationForm.SetInt2(f_iSavedCustomerID)
                        My.Forms.ReservationForm.SetInt6(f_iSavedUnitType)
                        Exit Sub
                    End If
                    f_objLease.WriteScheduleEntries(m_sLeaseNo, m_iLeaseID, m_iNewUnitID, 1, f_bRecalculate, False, 0)
                Else
                    f_objLease.WriteScheduleEntries(m_sLeaseNo, m_iLeaseID, m_iNewUnitID, 1, f_bRecalculate, False, 0)
                End If

                ' If EditLease on the lease form returns False, the room record is saved again, a
                ' failure notice and status update are sent, and ReservationForm is restored
                ' before aborting.
                If My.Forms.GetLeaseForm().EditLease(True, Date.MinValue) = False Then
                    f_objLease.SaveRoomRecord(m_iLeaseID, m_sLeaseNo, 1, False, m_dtStart, m_dtEnd, False, m_dtStart, m_dtEnd, True)
                    f_objLease.SendFailureNotice(m_sLeaseNo)
                    f_objLease.UpdateStatus(m_iLeaseID, m_sLeaseNo, 1, False)

                    My.Forms.ReservationForm.SetInt1(f_iSavedUnitID)
                    My.Forms.ReservationForm.SetInt2(f_iSavedCustomerID)
                    My.Forms.ReservationForm.SetInt6(f_iSavedUnitType)

                    Exit Sub
                End If
                f_objLease = Nothing

                ' On success the old lease-unit link is closed with dates ReferenceDate minus one
                ' day and ReferenceDate. For example, a reference date of 10 May gives 9 May and
                ' 10 May.
                If m_objReport.InsertRecord(m_iNewUnitID, AppState.GetNumericLookup(m_iLeaseID, -1), m_iNewCustomerID, m_iCustomerID, m_iLeaseID, m_iLeaseUnitID, m_dtStart, f_iChangeType, m_sLeaseNo, Me.txtRemark.Text.Trim, False, False) Then
                    '結束舊有租約單元關係
                    m_objReport.SaveDailyEntries(m_iLeaseID, m_iLeaseUnitID, AppState.ReferenceDate.AddDays(-1), AppState.ReferenceDate)

                    '若有變更單元種類, 則加入單元種類異動資料
                    If AppState.IsCrsLicensed = True Then
                        f_iNewType = AppState.IndexMap(m_iNewUnitID) ' 新產生單元
                        f_iOldType = AppState.IndexMap(m_iUnitID) ' 舊有單元

                        If f_iOldType <> f_iNewType Then
                            '異動資料-增加
                            Dim f_objCrs As New CrsRequestService
                            f_objCrs.RequestInventory(AppState.ReferenceDate, m_dtEnd, f_iNewType, "")

                            '異動資料-減少
                            f_objCrs.RequestInventory(AppState.ReferenceDate, m_dtEnd, f_iOldType, "")
                            f_objCrs = Nothing
                        End If
                    End If
                    m_bResult = True

                    AppState.LogMessage(m_sLeaseNo)
                Else
                    ' InsertRecord failed: the room record is saved again with a fresh loader and
                    ' ReservationForm is restored. There is no Exit Sub, so the refresh and Close
                    ' below still run and ShowUnitDialog returns False.
                    f_objLease = New CheckInInfoLoader
                    f_objLease.SaveRoomRecord(m_iLeaseID, m_sLeaseNo, 1, False, m_dtStart, m_dtEnd, False, m_dtStart, m_dtEnd, True)
                    My.Forms.ReservationForm.SetInt1(f_iSavedUnitID)
                    My.Forms.ReservationForm.SetInt2(f_iSavedCustomerID)
                    My.Forms.ReservationForm.SetInt6(f_iSavedUnitType)
                End If
            Else
                ' Exchange mode, own lease first: its status is updated and the room record saved.
                ' If HasRecords finds records, an OK/Cancel prompt appears, and Cancel sends a
                ' status request and aborts.
                Dim f_objLease As New CheckInInfoLoader

                f_objLease.UpdateStatus(m_iLeaseID, m_sLeaseNo, 1, False)
                f_objLease.SaveRoomRecord(m_iLeaseID, m_sLeaseNo, 1, False, m_dtStart, m_dtEnd, False, m_dtStart, m_dtEnd, True)

                '檢查異動單元的租約中未收租金的帳單
                If f_objLease.HasRecords(m_sLeaseNo) Then
                    f_bRecalculate = True
                    f_sMsg = Resources2.StringTable.GetString2(205736)
                    f_sMsg = f_sMsg.Replace(Resources2.StringTable.GetString2(205740), AppState.AppName)
                    If zaldetiaMsgBox.Show(f_sMsg, AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Error) = DialogResult.Cancel Then
                        f_objLease.SendStatusRequest(m_sLeaseNo, False)
                        Exit Sub
                    End If
                End If

                ' A fresh loader handles the target lease, using the f_dtStart and f_dtEnd chosen
                ' in the row loop above. Cancel here sends the request and failure notice, then
                ' re-updates and re-saves the own lease before aborting.
                f_objLease = New CheckInInfoLoader

                f_objLease.UpdateStatus(f_iTargetLeaseID, m_sLeaseNo, 1, False)
                f_objLease.SaveRoomRecord(f_iTargetLeaseID, m_sLeaseNo, 1, False, f_dtStart, f_dtEnd, False, m_dtStart, m_dtEnd, True)
                '檢查要互換的單元的租約中未收租金的帳單
                If f_objLease.HasRecords(m_sLeaseNo) Then
                    f_bRecalculate = True
                    f_sMsg = Resources2.StringTable.GetString2(205744)
                    f_sMsg = f_sMsg.Replace(Resources2.StringTable.GetString2(205748), AppState.AppName)
                    If zaldetiaMsgBox.Show(f_sMsg, AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Error) = DialogResult.Cancel Then
                        f_objLease.SendStatusRequest(m_sLeaseNo, False)
                        f_objLease.SendFailureNotice(m_sLeaseNo)
                        f_objLease.UpdateStatus(m_iLeaseID, m_sLeaseNo, 1, False)
                        f_objLease.SaveRoomRecord(m_iLeaseID, m_sLeaseNo, 1, False, m_dtStart, m_dtEnd, False, m_dtStart, m_dtEnd, True)
                        Exit Sub
                    End If
                End If

                ' Of all the SaveRoomRecord calls in this method, only this one passes True as the
                ' seventh argument. f_bRecalculate is True if either prompt above found records.
                f_objLease.SaveRoomRecord(m_iLeaseID, m_sLeaseNo, 1, False, m_dtStart, m_dtEnd, True, m_dtStart, m_dtEnd, True)

                ' The schedule entries cross over: this lease is written with the new unit and the
                ' target lease with the current unit m_iUnitID.
                f_objLease.WriteScheduleEntries(m_sLeaseNo, m_iLeaseID, m_iNewUnitID, 1, f_bRecalculate, False, 0)
                f_objLease.WriteScheduleEntries(m_sLeaseNo, f_iTargetLeaseID, m_iUnitID, 1, f_bRecalculate, False, 0)
                f_objLease = Nothing

                ' Only a True result sets m_bResult and refreshes the target lease on the lease
                ' form. On False, nothing is rolled back here and the form still closes with a
                ' False result.
                If m_objReport.SubmitRequest(m_iLeaseID, f_iTargetLeaseID, f_dtStart, f_dtEnd, f_iSwapUnitID, f_iSwapCustomerID, f_iChangeType, Me.txtRemark.Text.Trim(), m_sLeaseNo) = True Then
                    m_bResult = True

                    My.Forms.GetLeaseForm().RefreshLease(f_iTargetLeaseID, 1)

                    AppState.LogMessage(m_sLeaseNo)
                End If
            End If

            ' The tape chart is refreshed on every path that reaches here, including a failed
            ' InsertRecord or SubmitRequest: a value of 1 or 2 refreshes the floor view, 3 applies
            ' pending updates, and other values do nothing.
            If AppState.ConfigValue102 = 1 Or AppState.ConfigValue102 = 2 Then
                My.Forms.TapeChartForm.RefreshFloorView()
            ElseIf AppState.ConfigValue102 = 3 Then
                My.Forms.TapeChartForm.ApplyPendingUpdates()
            End If

            If AppState.LastBusinessDate.Date <> f_dtMainDate.Date Then
                AppState.LastBusinessDate = f_dtMainDate.Date
            End If

            ' Closing ends the ShowDialog call, and ShowUnitDialog then reads m_bResult.
            Me.Close()
        Catch ex As Exception
            AppState.HandleError(m_sClassName & Resources2.StringTable.GetString2(205752), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Re-derives the mode and button caption from the checked option, reloads the floors for the
    ''' new building and rebuilds the grid. The unit-type list is not reloaded in this handler.
    ''' </summary>
    Private Sub cboBuildingName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBuildingName.SelectedIndexChanged
        Try
            If m_bFormLoaded = False Or AppState.IsBusy Then Exit Sub

            If Me.optExchangeUnit.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked Then
                Me.btnChangeUnit.Text = Replace(Resources2.StringTable.GetString2(205756), Resources2.StringTable.GetString2(205760), AppState.AppName)
                m_iMode = 2
            Else
                Me.btnChangeUnit.Text = Replace(Resources2.StringTable.GetString2(205764), Resources2.StringTable.GetString2(205768), AppState.AppName)
                m_iMode = 1
            End If

            ' Reads as (SelectedValue Is Nothing) = False, so the floors and grid are reloaded
            ' only when a building is selected.
            If Me.cboBuildingName.SelectedValue Is Nothing = False Then
                LoadFloors(m_iMode)
                m_objReport.BuildReportGrid(Me.dgSelectUnits, Me.cboUnitType.SelectedValue, Me.cboBuildingName.SelectedValue, Me.cboFloorName.SelectedValue, m_iMode, m_iUnitID, m_iCustomerID, m_dtStart, m_dtEnd, m_iLeaseID)
                ShowRecordCount(Me.KryptonHeaderGroup1.ValuesSecondary, Me.dgSelectUnits)
            End If
        Catch ex As Exception
            AppState.HandleError(m_sClassName & Resources2.StringTable.GetString2(205772), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Both branches set the mode and caption, reload unit types for the new floor and rebuild the
    ''' grid, but only when a floor is selected.
    ''' </summary>
    Private Sub cboFloorName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFloorName.SelectedIndexChanged
        Try
            If m_bFormLoaded = False Or AppState.IsBusy Then Exit Sub

            If Me.optExchangeUnit.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked Then
                Me.btnChangeUnit.Text = Replace(Resources2.StringTable.GetString2(205776), Resources2.StringTable.GetString2(205780), AppState.AppName)
                m_iMode = 2
                If Me.cboFloorName.SelectedValue Is Nothing = False Then
                    ' The argument is a string made by concatenating 2, a string-table fragment
                    ' and 3. Mode 1 passes the numeric mode instead.
                    LoadUnitTypes(2 & Resources2.StringTable.GetString2(205784) & 3)
                    m_objReport.BuildReportGrid(Me.dgSelectUnits, Me.cboUnitType.SelectedValue, Me.cboBuildingName.SelectedValue, Me.cboFloorName.SelectedValue, m_iMode, m_iUnitID, m_iCustomerID, m_dtStart, m_dtEnd, m_iLeaseID)
                    ShowRecordCount(Me.KryptonHeaderGroup1.ValuesSecondary, Me.dgSelectUnits)
                End If
            Else
                Me.btnChangeUnit.Text = Replace(Resources2.StringTable.GetString2(205788), Resources2.StringTable.GetString2(205792), AppState.AppName)
                m_iMode = 1
                If Me.cboFloorName.SelectedValue Is Nothing = False Then
                    LoadUnitTypes(m_iMode)
                    m_objReport.BuildReportGrid(Me.dgSelectUnits, Me.cboUnitType.SelectedValue, Me.cboBuildingName.SelectedValue, Me.cboFloorName.SelectedValue, m_iMode, m_iUnitID, m_iCustomerID, m_dtStart, m_dtEnd, m_iLeaseID)
                    ShowRecordCount(Me.KryptonHeaderGroup1.ValuesSecondary, Me.dgSelectUnits)
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(m_sClassName & Resources2.StringTable.GetString2(205796), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Both option buttons are set by hand to keep them mutually exclusive. Switching to change
    ''' mode rebinds the building combo and rebuilds the grid with mode 1, without reloading floors
    ''' or unit types.
    ''' </summary>
    Private Sub optChangeUnit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles optChangeUnit.Click
        Try
            If m_bFormLoaded = False Then Exit Sub

            Me.optExchangeUnit.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked
            Me.optChangeUnit.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked

            If Me.optChangeUnit.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked Then
                Me.btnChangeUnit.Text = Replace(Resources2.StringTable.GetString2(205800), Resources2.StringTable.GetString2(205804), AppState.AppName)
                Me.Text = Replace(Resources2.StringTable.GetString2(205808), Resources2.StringTable.GetString2(205812), AppState.AppName)
                m_iMode = 1
                SalesHelpers.ShowReport(Me.cboBuildingName, False, False, True)
                m_objReport.BuildReportGrid(Me.dgSelectUnits, Me.cboUnitType.SelectedValue, Me.cboBuildingName.SelectedValue, Me.cboFloorName.SelectedValue, m_iMode, m_iUnitID, m_iCustomerID, m_dtStart, m_dtEnd, m_iLeaseID)
                ShowRecordCount(Me.KryptonHeaderGroup1.ValuesSecondary, Me.dgSelectUnits)
            End If
        Catch ex As Exception
            AppState.HandleError(m_sClassName & Resources2.StringTable.GetString2(205816), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Switching to exchange mode rebinds buildings, then reloads floors before unit types (which
    ''' read the floor) and rebuilds the grid with mode 2.
    ''' </summary>
    Private Sub optExchangeUnit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles optExchangeUnit.Click
        Try
            If m_bFormLoaded = False Then Exit Sub

            Me.optExchangeUnit.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked
            Me.optChangeUnit.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked

            If Me.optExchangeUnit.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked Then
                Me.btnChangeUnit.Text = Replace(Resources2.StringTable.GetString2(205820), Resources2.StringTable.GetString2(205824), AppState.AppName)
                Me.Text = Replace(Resources2.StringTable.GetString2(205828), Resources2.StringTable.GetString2(205832), AppState.AppName)
                m_iMode = 2
                SalesHelpers.ShowReport(Me.cboBuildingName, False, False, True)

                LoadFloors(2 & Resources2.StringTable.GetString2(205836) & 3)
                LoadUnitTypes(2 & Resources2.StringTable.GetString2(205840) & 3)
                m_objReport.BuildReportGrid(Me.dgSelectUnits, Me.cboUnitType.SelectedValue, Me.cboBuildingName.SelectedValue, Me.cboFloorName.SelectedValue, m_iMode, m_iUnitID, m_iCustomerID, m_dtStart, m_dtEnd, m_iLeaseID)
                ShowRecordCount(Me.KryptonHeaderGroup1.ValuesSecondary, Me.dgSelectUnits)
            End If
        Catch ex As Exception
            AppState.HandleError(m_sClassName & Resources2.StringTable.GetString2(205844), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes the grid's row count followed by localized message 105 into the header's secondary
    ''' text. For example, 5 rows show "5" and then that text, and an empty grid shows "0".
    ''' </summary>
    Private Sub ShowRecordCount(ByVal hvSecondary As ComponentFactory.Krypton.Toolkit.HeaderGroupValuesSecondary, ByVal dgvGrid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView)
        Try
            '顯示異動資料筆數
            If dgvGrid.RowCount > 0 Then
                hvSecondary.Heading = dgvGrid.RowCount & Localizer.GetMessage(105, Resources2.StringTable.GetString2(205848))
            Else
                hvSecondary.Heading = 0 & Localizer.GetMessage(105, Resources2.StringTable.GetString2(205848))
            End If
        Catch ex As Exception
            AppState.HandleError(m_sClassName & Resources2.StringTable.GetString2(205852), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Replaces a placeholder token in the designer captions with AppState.AppName. Later handlers
    ''' set btnChangeUnit.Text and Me.Text directly from the string table instead of calling this.
    ''' </summary>
    Private Sub SetCaptions()
        Me.Text = Replace(Me.Text, Resources2.StringTable.GetString2(205856), AppState.AppName)

        Me.optChangeUnit.Text = Replace(Me.optChangeUnit.Text, Resources2.StringTable.GetString2(205860), AppState.AppName)
        Me.optExchangeUnit.Text = Replace(Me.optExchangeUnit.Text, Resources2.StringTable.GetString2(205864), AppState.AppName)

        Me.lblUnit.Text = Replace(Me.lblUnit.Text, Resources2.StringTable.GetString2(205868), AppState.AppName)
        Me.btnChangeUnit.Text = Replace(Me.btnChangeUnit.Text, Resources2.StringTable.GetString2(205872), AppState.AppName)
    End Sub

    ''' <summary>
    ''' Does not look at e, so a double-click on any cell of this grid, including a header, runs the
    ''' commit with whatever rows dgSelectUnits has selected.
    ''' </summary>
    Private Sub dgList_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellDoubleClick
        btnChangeUnit_Click(sender, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Double-clicking a candidate row commits it exactly as the button does. Because the current
    ''' selection is used, the clicked row counts only if it is selected.
    ''' </summary>
    Private Sub dgSelectUnits_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgSelectUnits.CellDoubleClick
        btnChangeUnit_Click(sender, New System.EventArgs)
    End Sub
#End Region
End Class
