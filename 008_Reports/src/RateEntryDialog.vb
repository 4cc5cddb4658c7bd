''' <summary>
''' A modal dialog for viewing and editing a rate grid (dgRate) whose row values feed charge totals.
''' A caller runs EditRates with a dictionary of integer-keyed values. EditRates copies those values
''' into fields and shows the form modally. Load hands the fields to the shared GridBuilder
''' (objplans) and fills the grid through RefreshRates. Cell edits are routed to GridBuilder table
''' builders, and column 1 can host the cboPlanType picker. OK saves through GridBuilder according
''' to intAction and the move flag, then pushes the amount to other forms. After the dialog closes,
''' EditRates sums two grid columns into totals that the getters return. blnFirst suppresses handler
''' reactions while values are written by code.
''' </summary>
Public Class RateEntryDialog
    ''' <summary>
    ''' Every HandleError call in the class prefixes its message with this value.
    ''' </summary>
    Dim strEventName As String = Resources2.StringTable.GetString2(188128)
    Dim strDollarFormat As String = Resources2.StringTable.GetString2(188132)
    ''' <summary>
    ''' The one GridBuilder instance is shared by Load, RefreshRates, the edit handlers and OK, so
    ''' state set on it in Load is visible to every later call.
    ''' </summary>
    Dim objplans As New GridBuilder
    Private strPlanCode As String
    Dim intID_RoomBook As Integer
    Dim intRoomAdded As Integer
    Private intAction As Integer
    Private dblOldPlan As Double
    Private dblNewPlan As Double
    Private dblTotalAmount As Double
    Private dtmStartDate As Date
    Private dtmEndDate As Date
    Dim intID_Rooms As Integer
    Private intStartRates As Integer
    Private intStopRate As Integer
    Private blnChangeTypeBy As Boolean
    Private intRowLast As Integer
    Dim intCurT_MIC As Integer
    ''' <summary>
    ''' False while the grid or combo is being filled or written by code.
    ''' cboPlanType_SelectedIndexChanged ignores changes while it is false. RefreshRates and the
    ''' Finally block of dgRate_CellValueChanged set it back to True.
    ''' </summary>
    Private blnFirst As Boolean
    ''' <summary>
    ''' The dialog result. It is set True only at the end of btnOK_Click, and EditRates returns it.
    ''' </summary>
    Private IsOK As Boolean
    ''' <summary>
    ''' 0 when the arrival is fixed, otherwise 1. RefreshRates turns it back into a Boolean that is
    ''' True for 0, and the edit handlers pass it unchanged.
    ''' </summary>
    Private intResByDate As Integer
    Private RoomID As Integer
    Private blnIsMove As Boolean
    Private blnIsTypeAuto As Boolean
    ''' <summary>
    ''' EditRates replaces this with the caller's array, which is passed to BuildPeriodRows when a
    ''' plan type is picked.
    ''' </summary>
    Private intRateNumberAuto As Integer() = New Integer(3) {}
    Private intRateNumber As Integer
    Private blnisExistIsFix As Boolean
    Private blnIsFixRates As Boolean
    ''' <summary>
    ''' A lower bound for edited amounts. A value entered below it is replaced by dblRateTS in
    ''' dgRate_CellValueChanged.
    ''' </summary>
    Private dblowCharges As Double
    Private dblRateTS As Double
    Private pIsDifferentPlan As Boolean
    Private pPTypeLogChange As Dictionary(Of Integer, Double)
    Private pPTypeChangeInfo As Dictionary(Of Integer, Integer)
    Dim strOldPlan As String = ""

    ''' <summary>
    ''' Returns the sum that fillData builds from column 2, or column 1 in move mode. It is
    ''' refreshed only when the dialog ends with OK.
    ''' </summary>
    Public Function GetTotalCharge() As Double
        Return dblOldPlan
    End Function
    Public Sub SetTotalCharge(ByVal value As Double)
        dblOldPlan = value
    End Sub
    ''' <summary>
    ''' Returns the sum that fillData builds from column 6, or column 5 in move mode.
    ''' </summary>
    Public Function GetTotalTax() As Double
        Return dblNewPlan
    End Function
    Public Sub SetTotalTax(ByVal value As Double)
        dblNewPlan = value
    End Sub
    ''' <summary>
    ''' This flag is handed to objplans.Enabled in Load, so it must be set before EditRates shows
    ''' the form.
    ''' </summary>
    Public Function GetIncludeExtras() As Boolean
        Return pIsDifferentPlan
    End Function
    Public Sub SetIncludeExtras(ByVal value As Boolean)
        pIsDifferentPlan = value
    End Sub
    ''' <summary>
    ''' Load hands this dictionary to objplans.AmountTotals, so a caller must set it before
    ''' EditRates for the grid loader to see it.
    ''' </summary>
    Public Function GetChargeByRow() As Dictionary(Of Integer, Double)
        Return pPTypeLogChange
    End Function
    Public Sub SetChargeByRow(ByVal value As Dictionary(Of Integer, Double))
        pPTypeLogChange = value
    End Sub
    ''' <summary>
    ''' Load hands this dictionary to objplans.CountsByKey, so it must also be set before EditRates.
    ''' </summary>
    Public Function GetCountByRow() As Dictionary(Of Integer, Integer)
        Return pPTypeChangeInfo
    End Function
    Public Sub SetCountByRow(ByVal value As Dictionary(Of Integer, Integer))
        pPTypeChangeInfo = value
    End Sub
    ''' <summary>
    ''' Both totals restart at zero and are accumulated row by row. Only cells greater than zero
    ''' count, so zero and negative rows add nothing. Each value is formatted with
    ''' AppState.AmountFormat and converted back before adding, so each row is rounded to that
    ''' format first. For example, with a two-decimal format, rows 100.456 and 50 give 150.46.
    ''' </summary>
    Private Sub fillData()
        Try
            dblOldPlan = 0
            dblNewPlan = 0
            Dim i As Integer
            For i = 0 To dgRate.RowCount - 1
                ' Move mode uses a different column layout from BuildColumns, so the amount
                ' columns shift one to the left.
                If blnIsMove = True Then
                    If dgRate.Item(1, i).Value > 0 Then
                        dblOldPlan = dblOldPlan + Format(Val(dgRate.Item(1, i).Value), AppState.AmountFormat)
                    End If
                    If dgRate.Item(5, i).Value > 0 Then
                        dblNewPlan = dblNewPlan + Format(Val(dgRate.Item(5, i).Value), AppState.AmountFormat)
                    End If
                Else
                    If dgRate.Item(2, i).Value > 0 Then
                        dblOldPlan = dblOldPlan + Format(Val(dgRate.Item(2, i).Value), AppState.AmountFormat)
                    End If
                    If dgRate.Item(6, i).Value > 0 Then
                        dblNewPlan = dblNewPlan + Format(Val(dgRate.Item(6, i).Value), AppState.AmountFormat)
                    End If
                End If
            Next i
        Catch ex As Exception
            AppState.HandleError(strEventName & Resources2.StringTable.GetString2(188212), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The entry point for callers. Every value is read by a fixed integer key from dicChkinnInfo.
    ''' A missing key throws, is reported, and returns False without showing the form. Val turns
    ''' non-numeric text into 0. The parameter intAction has the same name as the field, hence
    ''' Me.intAction.
    ''' </summary>
    Public Function EditRates(ByVal strClassName As String, ByVal intAction As Integer, ByVal dicChkinnInfo As Dictionary(Of Integer, String), ByVal IsChangeTypeBy As Boolean, ByVal blnIsArrFixed As Boolean, ByVal blnIsMoveNoAuto As Boolean, ByVal blnIsGroup As Boolean, ByVal intIndexMATT As Integer(), ByVal strOldPlanName As String) As Boolean
        Try

            IsOK = False
            strPlanCode = strClassName
            Me.intAction = intAction
            intID_Rooms = Val(dicChkinnInfo(1))
            intID_RoomBook = Val(dicChkinnInfo(211))
            RoomID = Val(dicChkinnInfo(159))
            intRoomAdded = Val(dicChkinnInfo(153))
            ' Move mode reads its date range from a different pair of keys than the normal mode
            ' does.
            If blnIsMoveNoAuto = False Then
                dtmStartDate = CDate(dicChkinnInfo(96))
                dtmEndDate = CDate(dicChkinnInfo(98))
            Else
                dtmStartDate = CDate(dicChkinnInfo(166))
                dtmEndDate = CDate(dicChkinnInfo(167))
            End If
            blnChangeTypeBy = IsChangeTypeBy
            intResByDate = IIf(blnIsArrFixed = True, 0, 1)
            intStartRates = Val(dicChkinnInfo(89))
            intStopRate = Val(dicChkinnInfo(90))
            dblowCharges = Val(dicChkinnInfo(112))
            dblRateTS = Val(dicChkinnInfo(172))
            blnIsMove = blnIsMoveNoAuto
            blnIsTypeAuto = blnIsGroup
            strOldPlan = strOldPlanName
            intRateNumberAuto = intIndexMATT
            ' Only a value of exactly 1 sets the fixed flag. When it is set, dgRate_CellEnter
            ' never shows the plan type picker.
            If Val(dicChkinnInfo(180)) = 1 Then
                blnisExistIsFix = True
            Else
                blnisExistIsFix = False
            End If
            intRateNumber = Val(dicChkinnInfo(117))
            ' ShowDialog blocks here. Load runs inside this call, and control returns only after
            ' btnOK or btnCancel closes the form.
            Me.ShowDialog()

            ' Totals are recomputed only on OK. After Cancel the getters keep whatever values they
            ' held before.
            If IsOK = True Then
                Call fillData()
            End If
            Return IsOK
        Catch ex As Exception
            AppState.HandleError(strEventName & Resources2.StringTable.GetString2(188216), ex.Message, "")
            Return False
        End Try
    End Function
    Private Sub frmRatesDetail_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' The order of steps matters here. The key filter is hooked before any editing can start.
    ''' blnFirst is cleared so that binding cboPlanType in fillPlanType does not trigger
    ''' BuildPeriodRows. objplans is configured before LoadLabelMaps and RefreshRates run, and
    ''' RefreshRates sets blnFirst back to True at its end.
    ''' </summary>
    Private Sub frmRatesDetail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            blnFirst = False
            Call AddHandlerDtgPlans()
            ' A title with the looked-up room name is built only for a positive booking id.
            ' Otherwise the description is blank before replaceDefaultValue runs.
            If intID_RoomBook > 0 Then
                Dim strSQL As String = Resources2.StringTable.GetString2(188220) & intID_RoomBook
                Dim RoomName As String = DatabaseModule.QueryString(strSQL)
                gbMain.ValuesPrimary.Description = AppState.AppName & Resources2.StringTable.GetString2(188224) & RoomName
            Else
                gbMain.ValuesPrimary.Description = ""
            End If
            Call replaceDefaultValue()
            Call fillPlanType()
            objplans.Label = strOldPlan
            objplans.Mode = RoomID
            objplans.PendingIndex = intID_RoomBook
            objplans.CurrentIndex = intRoomAdded
            ' CInt(True) is -1 in Visual Basic, so ActiveFlag receives -1 or 0, not 1 or 0.
            objplans.ActiveFlag = CInt(blnisExistIsFix)
            objplans.Offset = intRateNumber
            objplans.Enabled = pIsDifferentPlan
            objplans.AmountTotals = pPTypeLogChange
            objplans.CountsByKey = pPTypeChangeInfo
            Call objplans.LoadLabelMaps(dtmStartDate, dtmEndDate, intResByDate)
            Call RefreshRates()
            ' The picker starts hidden and is shown only by dgRate_CellEnter over column 1.
            cboPlanType.Visible = False

        Catch ex As Exception
            AppState.HandleError(strEventName & Resources2.StringTable.GetString2(188228), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Builds the lookup query from string-table pieces in three ways. One way is used when
    ''' ConfigValue102 is not 3. When it is 3, the choice depends on comparing strNationalID with
    ''' the formatted reference date as strings, so that ordering follows text, not dates. A failure
    ''' is reported and leaves cboPlanType unbound.
    ''' </summary>
    Private Sub fillPlanType()
        Dim strSQL As String = ""
        Try
            strSQL = Resources2.StringTable.GetString2(188232)
            If AppState.ConfigValue102 = 3 Then
                If AppState.strNationalID > DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then
                    strSQL = strSQL & Resources2.StringTable.GetString2(188236) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & Resources2.StringTable.GetString2(188240) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & Resources2.StringTable.GetString2(188244)
                Else
                    strSQL = strSQL & Resources2.StringTable.GetString2(188248) & AppState.strNationalID & Resources2.StringTable.GetString2(188252) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & Resources2.StringTable.GetString2(188256)
                End If
            Else
                strSQL = strSQL & Resources2.StringTable.GetString2(188260) & AppState.strNationalID & Resources2.StringTable.GetString2(188264) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & Resources2.StringTable.GetString2(188268)
            End If
            DatabaseModule.BindLookupControl(strSQL, cboPlanType, False, False)
        Catch ex As Exception
            AppState.HandleError(strEventName & Resources2.StringTable.GetString2(188272), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Clearing IsOK makes EditRates return False and skip fillData.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            IsOK = False
            Me.Close()
        Catch ex As Exception
            AppState.HandleError(strEventName & Resources2.StringTable.GetString2(188276), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' A row with a negative value in column 2 stops the save with a warning and keeps the dialog
    ''' open, and nothing is written. Column 2 is checked in both modes.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim dblAmount As Double
        Dim i As Integer
        Dim intValueCharge As Integer
        Dim strValueCode As String = ""
        Try
            For i = 0 To dgRate.RowCount - 1
                If dgRate.Item(2, i).Value < 0 Then
                    zaldetiaMsgBox.Show(Localizer.getMsg(716, Resources2.StringTable.GetString2(188280)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If
            Next
            ' Only actions 0 to 4 save grid data. Any other action falls through and just closes
            ' with IsOK True.
            If intAction = 1 Or intAction = 2 Or intAction = 4 Or intAction = 0 Or intAction = 3 Then
                ' Resetting the flag here means SaveGridCharges always receives False from this
                ' handler.
                blnChangeTypeBy = False
                If blnIsMove = False Then
                    ' The id passed follows the same mapping as RefreshRates: actions 0, 1 and 4
                    ' use intID_Rooms, action 2 uses intStartRates, and action 3 uses intStopRate.
                    ' The locals dblAmount, strValueCode and intValueCharge start at 0 or empty
                    ' and are what get pushed to the other forms below.
                    If intAction = 1 Or intAction = 4 Or intAction = 0 Then
                        objplans.SaveGridCharges(intID_Rooms, dgRate, blnChangeTypeBy, strValueCode, dblAmount, intAction, intValueCharge, strPlanCode, cboPlanType.SelectedValue)
                    ElseIf intAction = 2 Then
                        objplans.SaveGridCharges(intStartRates, dgRate, blnChangeTypeBy, strValueCode, dblAmount, intAction, intValueCharge, strPlanCode, cboPlanType.SelectedValue)
                    ElseIf intAction = 3 Then
                        objplans.SaveGridCharges(intStopRate, dgRate, blnChangeTypeBy, strValueCode, dblAmount, 3, intValueCharge, strPlanCode, cboPlanType.SelectedValue)
                    End If
                Else
                    Call objplans.UpdateCheckoutCharges(dgRate, dblAmount, intAction, blnIsTypeAuto)
                End If

                ' Actions 0 to 3 write to the default ReservationForm instance. In move mode only
                ' the formatted amount is written. Action 4 updates the folio total instead.
                If (intAction = 1 Or intAction = 2 Or intAction = 0 Or intAction = 3) Then
                    Dim objclass As ReservationForm = My.Forms.ReservationForm
                    objclass.RateAmount = Format(dblAmount, strDollarFormat)
                    If blnIsMove = False Then
                        objclass.GuestCount = intValueCharge
                        objclass.DefaultPlanType = strValueCode
                    End If
                    objclass = Nothing
                Else
                    If intAction = 4 Then
                        Call My.Forms.CheckOutFolioForm.SetTotalRentAmount(dblAmount)
                    End If
                End If

            End If
            ' For action 4 the folio total is set here as well as above, and then SaveRecord
            ' stores the result.
            If intAction = 4 Then
                Call My.Forms.CheckOutFolioForm.SetTotalRentAmount(dblAmount)
                Call objplans.SaveRecord(intID_Rooms, blnIsMove)
            End If
            ' An exception before this point is reported and leaves the dialog open with IsOK
            ' still False.
            IsOK = True
            Me.Close()
        Catch ex As Exception
            AppState.HandleError(strEventName & Resources2.StringTable.GetString2(188284), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the columns and then reloads the rows. Outside move mode the room id is chosen per
    ''' action. In move mode action 3 loads no rows, so the grid keeps only its columns. The heading
    ''' shows the row count. On failure, the ids, dates and booking id are added to the error
    ''' detail.
    ''' </summary>
    Public Sub RefreshRates()
        Dim intResRoomID As Integer
        Dim strRoomNumbers As String
        Try

            Call objplans.BuildColumns(dgRate, blnIsMove)
            If blnIsMove = False Then
                If (intAction = 1 Or intAction = 0 Or intAction = 4) Then
                    intResRoomID = intID_Rooms
                ElseIf intAction = 2 Then
                    intResRoomID = intStartRates
                ElseIf intAction = 3 Then
                    intResRoomID = intStopRate
                End If
                Call objplans.LoadRateHistory(strPlanCode, intResRoomID, dtmStartDate, dtmEndDate, blnChangeTypeBy _
                                      , dgRate, intAction, IIf(intResByDate = 0, True, False))

            Else
                If intAction = 1 Or intAction = 0 Or intAction = 4 Or intAction = 2 Then

                    Call objplans.LoadDailyHistory(strPlanCode _
                                              , dgRate, IIf(intResByDate = 0, True, False))
                End If

            End If
            gbMain.ValuesSecondary.Heading = dgRate.RowCount & Localizer.getMsg(105, Resources2.StringTable.GetString2(188288))
            blnFirst = True
        Catch ex As Exception
            strRoomNumbers = ""
            strRoomNumbers = Resources2.StringTable.GetString2(188292) & intID_Rooms & Resources2.StringTable.GetString2(188296) & intStartRates & Resources2.StringTable.GetString2(188300) & intStopRate & Resources2.StringTable.GetString2(188304) & dtmStartDate & Resources2.StringTable.GetString2(188308) & dtmEndDate & Resources2.StringTable.GetString2(188312) & AppState.strNationalID & Resources2.StringTable.GetString2(188316) & intID_RoomBook
            AppState.HandleError(strEventName & Resources2.StringTable.GetString2(188320), ex.Message, strRoomNumbers)
        End Try
    End Sub
    ''' <summary>
    ''' The picker is hidden on every cell entry and shown again only for column 1. It is positioned
    ''' from the cell's display rectangle offset by the grid's location, which assumes cboPlanType
    ''' and dgRate share a parent. Copying the cell text into the combo runs with blnFirst cleared,
    ''' so cboPlanType_SelectedIndexChanged ignores that sync.
    ''' </summary>
    Private Sub dgRate_CellEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgRate.CellEnter
        Try
            cboPlanType.Visible = False
            If dgRate.CurrentRow.Index = -1 Then Exit Sub
            If blnisExistIsFix = True Then
                Exit Sub
            End If
            ' The picker overlays column 1 only outside move mode and when ChangePlanTypeRight is 1.
            If blnIsMove = False And AppState.ChangePlanTypeRight = 1 Then
                If dgRate.CurrentCell.ColumnIndex = 1 Then
                    Dim rectangle As System.Drawing.Rectangle = Me.dgRate.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False)
                    cboPlanType.Location = New System.Drawing.Point(dgRate.Left + rectangle.X, dgRate.Top + rectangle.Y)
                    cboPlanType.Width = rectangle.Width
                    cboPlanType.Visible = True
                    ' The row is remembered so that BuildPeriodRows later works on the row the
                    ' picker was opened for.
                    intRowLast = dgRate.CurrentRow.Index
                    intCurT_MIC = dgRate.CurrentCell.ColumnIndex
                    blnFirst = False
                    cboPlanType.Text = dgRate.Rows.Item(intRowLast).Cells(intCurT_MIC).Value
                    blnFirst = True
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(strEventName & Resources2.StringTable.GetString2(188324), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Header-row events are ignored. While blnFirst is False and btnOK has focus, the event is
    ''' skipped. Outside move mode, columns 2, 6, 7 and 9 pass their own index as intColumn. In move
    ''' mode, columns 1, 6 and 8 map to 2, 7 and 9.
    ''' </summary>
    Private Sub dgRate_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgRate.CellValueChanged
        If e.RowIndex = -1 Then Exit Sub
        Dim Focus As Boolean = False
        Focus = btnOK.Focused
        If (blnFirst = False And Focus = True) Then Exit Sub
        Try
            Dim intColumn As Integer
            Dim isMin As Boolean
            Focus = btnOK.Focused
            blnFirst = False
            If blnIsMove = False Then
                If dgRate.CurrentCell.ColumnIndex = 2 Then
                    intColumn = 2
                    ' Example: with dblowCharges at 50 and dblRateTS at 60, an entry of 40 sets
                    ' isMin and writes "60" back to the cell. That write raises this event again,
                    ' and the nested pass sees 60, which is not below 50, and takes the Else
                    ' branch.
                    If Val(dgRate.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) < dblowCharges Then
                        isMin = True
                        Call objplans.BuildDetailedTable(dgRate, e.RowIndex, e.ColumnIndex, intColumn, intResByDate, intAction, isMin, CDbl(dblRateTS.ToString))
                        dgRate.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = dblRateTS.ToString
                        zaldetiaMsgBox.Show(Localizer.getMsg(717, Resources2.StringTable.GetString2(188328)), AppState.AppTitle, MessageBoxIcon.Warning)

                    Else
                        isMin = False
                        Call objplans.BuildDetailedTable(dgRate, e.RowIndex, e.ColumnIndex, intColumn, intResByDate, intAction, isMin, 0)
                    End If
                End If
                ' isMin is a fresh local on each event, so it is always False for columns 6, 7 and
                ' 9.
                If dgRate.CurrentCell.ColumnIndex = 6 Then
                    intColumn = 6
                    Call objplans.BuildDetailedTable(dgRate, e.RowIndex, e.ColumnIndex, intColumn, intResByDate, intAction, isMin, 0)
                End If
                If dgRate.CurrentCell.ColumnIndex = 7 Then
                    intColumn = 7
                    Call objplans.BuildDetailedTable(dgRate, e.RowIndex, e.ColumnIndex, intColumn, intResByDate, intAction, isMin, 0)

                End If
                If dgRate.CurrentCell.ColumnIndex = 9 Then
                    intColumn = 9
                    Call objplans.BuildDetailedTable(dgRate, e.RowIndex, e.ColumnIndex, intColumn, intResByDate, intAction, isMin, 0)

                End If
            Else
                If dgRate.CurrentCell.ColumnIndex = 1 Then
                    intColumn = 2
                    If Val(dgRate.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) < dblowCharges Then
                        isMin = True
                        Call objplans.BuildDiscountedTable(dgRate, e.RowIndex, e.ColumnIndex, intColumn, intResByDate, intAction, isMin, CDbl(dblRateTS.ToString))
                        dgRate.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = dblRateTS.ToString
                        zaldetiaMsgBox.Show(Localizer.getMsg(717, Resources2.StringTable.GetString2(188332)), AppState.AppTitle, MessageBoxIcon.Warning)
                    Else
                        isMin = False
                        Call objplans.BuildDiscountedTable(dgRate, e.RowIndex, e.ColumnIndex, intColumn, intResByDate, intAction, isMin, 0)
                    End If
                    ' After either branch, the move-mode table is built once more, passing
                    ' dblRateTS when the value was below the minimum and 0 otherwise.
                    Call objplans.BuildDiscountedTable(dgRate, e.RowIndex, e.ColumnIndex, intColumn, intResByDate, intAction, isMin, CDbl(IIf(isMin, dblRateTS, 0)))
                End If
                If dgRate.CurrentCell.ColumnIndex = 6 Then
                    intColumn = 7
                    Call objplans.BuildDiscountedTable(dgRate, e.RowIndex, e.ColumnIndex, intColumn, intResByDate, intAction, isMin, 0)
                End If
                If dgRate.CurrentCell.ColumnIndex = 8 Then
                    intColumn = 9
                    Call objplans.BuildDiscountedTable(dgRate, e.RowIndex, e.ColumnIndex, intColumn, intResByDate, intAction, isMin, 0)
                End If
            End If
            gbMain.ValuesSecondary.Heading = dgRate.RowCount & Localizer.getMsg(105, Resources2.StringTable.GetString2(188336))
            ' When btnOK had focus as the edit completed, the OK handler runs right after
            ' recalculation, so the save uses the updated rows.
            If Focus = True Then
                btnOK_Click(sender, e)
            End If


        Catch ex As Exception
            AppState.HandleError(strEventName & Resources2.StringTable.GetString2(188340), ex.Message, "")
        Finally
            ' This restores blnFirst even after an error, so the picker and later edits are not
            ' left suppressed.
            blnFirst = True
        End Try
    End Sub

    ''' <summary>
    ''' Scrolling would leave the overlaid picker over the wrong cell, so it is hidden.
    ''' </summary>
    Private Sub dgRate_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles dgRate.Scroll
        cboPlanType.Visible = False
    End Sub
    ''' <summary>
    ''' Changes made while blnFirst is False come from code, not the user, and are ignored. When
    ''' BuildPeriodRows returns False, the picker is hidden. The heading is refreshed because the
    ''' row count may have changed.
    ''' </summary>
    Private Sub cboPlanType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPlanType.SelectedIndexChanged
        If blnFirst = False Then Exit Sub
        If objplans.BuildPeriodRows(intRowLast, dgRate, cboPlanType.SelectedValue, cboPlanType.Text, intAction, intRateNumberAuto) = False Then
            cboPlanType.Visible = False
        End If
        gbMain.ValuesSecondary.Heading = dgRate.RowCount & Localizer.getMsg(105, Resources2.StringTable.GetString2(188344))

    End Sub
    ''' <summary>
    ''' Clicking a header can reorder rows under the picker, so it is hidden.
    ''' </summary>
    Private Sub dgRate_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgRate.ColumnHeaderMouseClick
        cboPlanType.Visible = False
    End Sub

    ''' <summary>
    ''' Only the editable amount columns send the string-table keystroke: columns 2 and 7 outside
    ''' move mode, and columns 1 and 6 in move mode. Other columns do nothing.
    ''' </summary>
    Private Sub dgRate_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgRate.CellClick
        Try
            If dgRate.CurrentRow.Index = -1 Then Exit Sub

            If blnIsMove = False Then
                Select Case e.ColumnIndex
                    Case 1
                        Exit Select
                    Case 2, 7
                        SendKeys.Send(Resources2.StringTable.GetString2(188348))
                    Case 3
                        Exit Select
                    Case 4
                        Exit Select
                    Case 5
                        Exit Select
                    Case 6
                        Exit Select
                End Select



            Else
                Select Case e.ColumnIndex
                    Case 1, 6
                        SendKeys.Send(Resources2.StringTable.GetString2(188352))

                End Select


            End If
        Catch ex As Exception
            AppState.HandleError(strEventName & Resources2.StringTable.GetString2(188356), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Called once from Load. The per-control KeyPress wiring happens each time an editing control
    ''' is shown.
    ''' </summary>
    Private Sub AddHandlerDtgPlans()
        AddHandler dgRate.EditingControlShowing, New DataGridViewEditingControlShowingEventHandler(AddressOf DatagridView1_EditingControlShowing)
    End Sub
    ''' <summary>
    ''' The grid may reuse its editing control. Removing before adding keeps a single KeyPress
    ''' handler, because a new delegate to the same method and target matches the one already
    ''' attached.
    ''' </summary>
    Private Sub DatagridView1_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs)
        RemoveHandler e.Control.KeyPress, New KeyPressEventHandler(AddressOf DatagridView1_KeyPress)
        AddHandler e.Control.KeyPress, New KeyPressEventHandler(AddressOf DatagridView1_KeyPress)
    End Sub
    ''' <summary>
    ''' Setting e.Handled to True discards the key. The editing control's current text is read
    ''' late-bound by the property name from the string table and given to IsKeyAllowedForText.
    ''' </summary>
    Private Sub DatagridView1_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        e.Handled = SalesHelpers.IsKeyAllowedForText(e.KeyChar, CallByName(sender, Resources2.StringTable.GetString2(188364), CallType.Get), True, False, False)
    End Sub
    Public Function GetIsAccepted() As Boolean
        Return IsOK
    End Function
    Public Sub SetIsAccepted(ByVal value As Boolean)
        IsOK = value
    End Sub

    ''' <summary>
    ''' Replaces the string-table placeholder in the description with the application name. Load
    ''' calls it after setting the title.
    ''' </summary>
    Private Sub replaceDefaultValue()
        gbMain.ValuesPrimary.Description = Replace(gbMain.ValuesPrimary.Description, Resources2.StringTable.GetString2(188360), AppState.AppName)
    End Sub



End Class
