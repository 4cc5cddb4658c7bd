' Dialog for editing a quote's rate lines in the dgRate grid, driven by a form-level
' BillingCalculator that loads, recalculates and saves the rows. A caller sets IncludeInactive,
' RatesByAge and UnitsByAge, then calls OpenForEdit, which copies group values from a dictionary
' and shows the form modally; the Load handler hands all of these to the calculator. The user
' picks a member status and presses Load to rebuild and refill the grid, while cell edits and the
' overlaid plan-type combo send single rows back to the calculator. OK saves lines and rates,
' optionally clears the stored valuation, and closes; OpenForEdit then totals columns 3 and 7 for
' RatePremium and RateBenefit, but only when the dialog was accepted. Every close, whether by OK
' or Cancel, calls SaveValue on the calculator.
Imports System.Data.SqlClient
Imports Resources2

Public Class RateEditForm
    ''' <summary>
    ''' Prefixed to every error caption passed to AppState.HandleError so that reported failures
    ''' name this form.
    ''' </summary>
    Dim mstrFormCaption As String = StringTable.GetString2(149892)
    ''' <summary>
    ''' One calculator instance kept for the form's whole life. Load configures it, and the grid
    ''' handlers, btnLoad, btnOK and FormClosing all act through it, so its settings persist between
    ''' those calls.
    ''' </summary>
    Dim mclsRate_Member As New BillingCalculator

    Dim mstrQuoteID As String
    ''' <summary>
    ''' Read from group key 91 in OpenForEdit; it becomes the calculator's offset and keys the
    ''' loading, saving and deleting of rate rows.
    ''' </summary>
    Dim mintClaimEffictiveAge As Integer
    Dim mintYear As Integer

    ''' <summary>
    ''' Sum of the positive column 3 values, filled by ShowValuation after an accepted dialog and
    ''' read back through RatePremium. It is a Double despite the prefix.
    ''' </summary>
    Dim msngTotalMaxPeriod As Double
    ''' <summary>
    ''' Same as above for column 7, read back through RateBenefit.
    ''' </summary>
    Dim msngTotalMaxCost As Double
    Dim msngTotalValuation As Double

    Dim mdatMaxPeriod As DateTime
    Dim mdatMinPeriod As DateTime
    Dim mintQuoteType As Integer
    ''' <summary>
    ''' Set by btnLoad from the member-status combo (index 0 gives 3, 1 gives 2, 2 gives 1). It
    ''' picks the lookup filter, the code passed to SaveInvoiceLines and the heading text, and it
    ''' stays 0 until Load is pressed.
    ''' </summary>
    Dim mintItemType As Integer
    Dim mintItemTypeSpec As Integer
    ''' <summary>
    ''' Reset to False by every OpenForEdit; it selects which branch the cell handlers take.
    ''' </summary>
    Dim mblnIsEdit As Boolean

    ''' <summary>
    ''' Row and column of the cell the plan-type combo was last laid over. The combo's change
    ''' handler rebuilds from this saved row, not from whatever row is current when the selection
    ''' changes.
    ''' </summary>
    Dim mintCurrentRow As Integer
    Dim mintCurrentCol As Integer
    'Control flag of combobox changed
    Dim mblnComboChanged As Boolean

    Dim mintValueLine As Integer
    ''' <summary>
    ''' Exposed as IncludeInactive and passed to the calculator's SetFlagged in Load, so it only
    ''' takes effect if set before OpenForEdit shows the form.
    ''' </summary>
    Dim mblnValidate As Boolean
    Dim mblnIsSaved As Boolean
    Dim mintTimeUnitCode As Integer
    ''' <summary>
    ''' 0 for a new quote and 1 otherwise. RefreshGrid passes True only for 0, and the value also
    ''' goes to LoadDailyRates and to every row update.
    ''' </summary>
    Dim mintRateperiod As Integer
    ''' <summary>
    ''' The four-element array declared here is replaced by the caller's array reference in
    ''' OpenForEdit, and that array is what RebuildScheduleRows receives.
    ''' </summary>
    Dim marrProductLine(3) As Integer
    Dim mblnActiveMode As Boolean   ' For multi-productline rate (flgActive)

    Dim mintQuoteTypeID As Integer
    Dim mstrQuoteNumber As String

    Dim mintFlag As Integer
    Dim mintMemberStatusIndex_Old As Integer

    Dim mblnFriendShip As Boolean
    Dim mblnHasSaveClick As Boolean

    Dim mblnIsShowDialogRateValuation As Boolean

    Dim mdicRateValuation As Dictionary(Of Integer, Double)
    Dim mdicViewIDTimeUnit As Dictionary(Of Integer, Integer)

    Public Property ForceReload() As Boolean
        Get
            Return mblnIsShowDialogRateValuation
        End Get
        Set(ByVal Value As Boolean)
            mblnIsShowDialogRateValuation = Value
        End Set
    End Property

    Public Property RatePremium() As Double
        Get
            Return Me.msngTotalMaxPeriod
        End Get
        Set(ByVal Value As Double)
            Me.msngTotalMaxPeriod = Value
        End Set
    End Property

    Public Property RateBenefit() As Double
        Get
            Return Me.msngTotalMaxCost
        End Get
        Set(ByVal Value As Double)
            Me.msngTotalMaxCost = Value
        End Set
    End Property

    ''' <summary>
    ''' Mirrors mblnHasSaveClick. OpenForEdit resets it to False, and only a Yes answer in btnOK
    ''' sets it True.
    ''' </summary>
    Public Property DialogAccepted() As Boolean
        Get
            Return mblnHasSaveClick
        End Get
        Set(ByVal Value As Boolean)
            mblnHasSaveClick = Value
        End Set
    End Property

    Public Property IncludeInactive() As Boolean
        Get
            Return Me.mblnValidate
        End Get
        Set(ByVal Value As Boolean)
            Me.mblnValidate = Value
        End Set
    End Property

    ''' <summary>
    ''' The dictionary reference is handed to SetRates during Load. Like UnitsByAge, it matters only
    ''' if it is assigned before OpenForEdit.
    ''' </summary>
    Public Property RatesByAge() As Dictionary(Of Integer, Double)
        Get
            Return mdicRateValuation
        End Get
        Set(ByVal Value As Dictionary(Of Integer, Double))
            mdicRateValuation = Value
        End Set
    End Property

    Public Property UnitsByAge() As Dictionary(Of Integer, Integer)
        Get
            Return mdicViewIDTimeUnit
        End Get
        Set(ByVal Value As Dictionary(Of Integer, Integer))
            mdicViewIDTimeUnit = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads the group dictionary by numeric keys. A missing key throws KeyNotFoundException, and a
    ''' non-date at key 96 or 98 fails CDate; either lands in the Catch, so the dialog is never
    ''' shown and False is returned. Val keeps only a leading number, so "12x" at key 91 gives 12
    ''' and a blank gives 0.
    ''' </summary>
    Public Function OpenForEdit(ByVal sQuoteID As String, ByVal mdicGroupInfo As Dictionary(Of Integer, String), ByVal blnIsAddNew As Boolean, ByVal arrProductLine() As Integer) As Boolean
        Try
            mblnHasSaveClick = False
            mstrQuoteID = sQuoteID
            mintClaimEffictiveAge = Val(mdicGroupInfo.Item(91))
            mstrQuoteNumber = mdicGroupInfo.Item(188)
            mdatMaxPeriod = CDate(mdicGroupInfo.Item(96))
            mdatMinPeriod = CDate(mdicGroupInfo.Item(98))
            mintRateperiod = IIf(blnIsAddNew = True, 0, 1)
            mblnIsEdit = False

            marrProductLine = arrProductLine

            ' Compared through Val, so both "1" and "1.0" at key 180 switch active mode on;
            ' anything else switches it off.
            If Val(mdicGroupInfo.Item(180)) = 1 Then
                mblnActiveMode = True
            Else
                mblnActiveMode = False
            End If

            mintYear = Val(mdicGroupInfo.Item(117))
            ' Blocks until the form closes. By then OK or Cancel has set mblnHasSaveClick, and
            ' FormClosing has already called SaveValue.
            Me.ShowDialog()
            ' Totals are recomputed only on acceptance, so RatePremium and RateBenefit otherwise
            ' keep their earlier values.
            If mblnHasSaveClick Then ShowValuation()
            OpenForEdit = mblnHasSaveClick

            Return OpenForEdit

        Catch ex As System.Exception
            AppState.HandleError(mstrFormCaption & StringTable.GetString2(150016), ex.Message, "")
            OpenForEdit = False
        End Try
    End Function

    ''' <summary>
    ''' Only cells greater than 0 are added, so zero and negative cells are skipped; for example,
    ''' column 3 values 100, -20 and 50 give 150. If a cell value cannot be compared with 0, the
    ''' error is reported and the totals keep whatever was summed up to that point.
    ''' </summary>
    Private Sub ShowValuation()
        Try
            msngTotalMaxPeriod = 0
            msngTotalMaxCost = 0
            With Me.dgRate
                For i As Integer = 0 To .RowCount - 1
                    If .Item(3, i).Value > 0 Then
                        msngTotalMaxPeriod = msngTotalMaxPeriod + .Item(3, i).Value
                    End If
                    If .Item(7, i).Value > 0 Then
                        msngTotalMaxCost = msngTotalMaxCost + .Item(7, i).Value
                    End If
                Next
            End With
        Catch ex As System.Exception
            AppState.HandleError(mstrFormCaption & StringTable.GetString2(150020), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Adds three localized statuses in a fixed order. btnLoad maps these indexes to item types, so
    ''' reordering the items changes which type gets loaded.
    ''' </summary>
    Private Sub LoadCombobox_MemberStatus()
        cboMemberStatus.Items.Add(MessageCatalog.GetMessage(583, StringTable.GetString2(150024)))
        cboMemberStatus.Items.Add(MessageCatalog.GetMessage(584, StringTable.GetString2(150028)))
        cboMemberStatus.Items.Add(MessageCatalog.GetMessage(585, StringTable.GetString2(150032)))
        Me.cboMemberStatus.SelectedIndex = 0
        mintMemberStatusIndex_Old = 0
    End Sub

    ''' <summary>
    ''' Binds plan types through a parameterized query whose two parameters are the max period date
    ''' and the day before the min period date, both formatted as strings. For example, a min period
    ''' on the 10th of a month sends the 9th. Any failure is reported, not rethrown.
    ''' </summary>
    Private Sub LoadCombobox_PlanType()
        Dim dicParam As Dictionary(Of String, String)
        Dim strSql As String = ""

        Try
            dicParam = New Dictionary(Of String, String)
            strSql = StringTable.GetString2(150036)
            strSql = strSql & StringTable.GetString2(150040)
            dicParam.Add(StringTable.GetString2(150044), DateFormatting.FormatDate(mdatMaxPeriod.Date, False, True, True))
            dicParam.Add(StringTable.GetString2(150048), DateFormatting.FormatDate(mdatMinPeriod.Date.AddDays(-1), False, True, True))

            ' Runs during Load while mblnComboChanged is False, so selection changes raised by the
            ' binding never reach RebuildScheduleRows.
            DatabaseModule.BindLookupWithParameters(strSql, cboPlanType, dicParam, False, False)

        Catch ex As System.Exception
            AppState.HandleError(mstrFormCaption & StringTable.GetString2(150052), ex.Message, "")
        Finally
            dicParam = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the grid history for the current item type and passes True as the last argument only
    ''' for a new quote. The heading then shows the row count followed by a localized suffix.
    ''' </summary>
    Public Sub RefreshGrid()
        Try
            mclsRate_Member.LoadHistory(mstrQuoteID, mintClaimEffictiveAge, dgRate, mdatMaxPeriod, mdatMinPeriod, mintItemType, _
                   IIf(mintRateperiod = 0, True, False))
            Me.gbMain.ValuesSecondary.Heading = Me.dgRate.RowCount & MessageCatalog.GetMessage(105, StringTable.GetString2(150056))
        Catch ex As System.Exception
            AppState.HandleError(mstrFormCaption & StringTable.GetString2(150060), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Calls a stored procedure with the effective age, item type and quote ID, plus an output
    ''' code. A nonzero code or any exception is reported and clears mblnHasSaveClick, so
    ''' OpenForEdit returns False. AppState.DbConnection is used as-is and is neither opened nor
    ''' closed here.
    ''' </summary>
    Private Sub DeleteRateValuation()
        Dim objCmd As SqlCommand = Nothing
        Try
            Dim intResult As Integer
            objCmd = New SqlCommand

            With objCmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.StoredProcedure
                .CommandText = StringTable.GetString2(150064)

                With .Parameters
                    .AddWithValue(StringTable.GetString2(150068), mintClaimEffictiveAge)
                    .AddWithValue(StringTable.GetString2(150072), mintItemType)
                    .AddWithValue(StringTable.GetString2(150076), mstrQuoteID)
                    ' The output parameter is seeded with 0, and the value read back after
                    ' ExecuteNonQuery decides success.
                    .AddWithValue(StringTable.GetString2(150080), 0).Direction = ParameterDirection.Output
                End With

                .ExecuteNonQuery()
                intResult = CInt(.Parameters(StringTable.GetString2(150084)).Value)
                If intResult <> 0 Then
                    AppState.HandleError(mstrFormCaption & StringTable.GetString2(150088), StringTable.GetString2(150092) & CStr(intResult), "")
                    mblnHasSaveClick = False
                    Exit Sub
                End If

            End With

        Catch ex As System.Exception
            AppState.HandleError(mstrFormCaption & StringTable.GetString2(150096), ex.Message, "")
            mblnHasSaveClick = False
        Finally
            ' Runs on every exit path, including the early Exit Sub on a nonzero code.
            If IsNothing(objCmd) = False Then
                objCmd.Parameters.Clear()
                objCmd = Nothing
            End If
        End Try
    End Sub

    Private Sub frmPlanRate_Member_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.BringToFront()
    End Sub

    Private Sub frmPlanRate_Member_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Fires on every close, whether by OK, Cancel or the window's close box. For OK it runs
        ' after all of btnOK's work, because btnOK closes the form last.
        mclsRate_Member.SaveValue(mstrQuoteID)
    End Sub

    Private Sub frmPlanRate_Member_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            mblnComboChanged = False

            ' Must run before any cell is edited so that each editing control gets the key filter.
            SetCboEvent()

            Me.hgCriteria.ValuesPrimary.Description = MessageCatalog.GetMessage(477, StringTable.GetString2(150100)) + mstrQuoteNumber

            LoadCombobox_MemberStatus()
            LoadCombobox_PlanType()

            ' Sets up the calculator in order: offset, enabled flag, step and daily rates, then
            ' the flagged setting and the two caller-supplied dictionaries. CInt turns the active
            ' flag into -1 for True and 0 for False.
            mclsRate_Member.SetOffset(mintClaimEffictiveAge)
            mclsRate_Member.SetIsEnabled(CInt(mblnActiveMode))
            mclsRate_Member.SetStep(mintYear)
            mclsRate_Member.LoadDailyRates(mdatMaxPeriod, mdatMinPeriod, mintRateperiod)
            mclsRate_Member.SetFlagged(mblnValidate)
            mclsRate_Member.SetRates(mdicRateValuation)
            mclsRate_Member.SetCounts(mdicViewIDTimeUnit)

            ' The combo stays hidden until CellClick lays it over a qualifying cell.
            cboPlanType.Visible = False

            ' From this point on, plan-type selections trigger row rebuilds.
            mblnComboChanged = True
        Catch ex As System.Exception
            AppState.HandleError(mstrFormCaption & StringTable.GetString2(150104), ex.Message, "")
        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            ' Cancel always makes OpenForEdit return False, and closing still triggers SaveValue.
            mblnHasSaveClick = False
            Me.Close()
        Catch ex As System.Exception
            AppState.HandleError(mstrFormCaption & StringTable.GetString2(150108), ex.Message, "")
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim i As Integer
        Dim [myClass] As AvailabilityUpdater
        Dim mstrQuote As String = ""
        Dim msngPeriod As Double
        Dim mintPeriodID As Integer
        Dim objRateQuotation As BillingCalculator
        Try
            With Me.dgRate
                ' Any negative column 3 value blocks saving and leaves the form open; zero is
                ' accepted.
                For i = 0 To .RowCount - 1
                    If .Item(3, i).Value < 0 Then
                        zaldetiaMsgBox.Show(MessageCatalog.GetMessage(586, StringTable.GetString2(150112)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                Next
            End With

            ' An empty grid closes the form without saving, and OpenForEdit returns False.
            If Me.dgRate.RowCount = 0 Then
                mblnHasSaveClick = False
                Me.Close()
                Exit Sub
            End If

            ' Each item type passes its own code as the first argument, and type 3 also passes a
            ' literal 3. If no type has been loaded, none of these branches runs, but
            ' SaveInvoiceRates below still does, using msngPeriod.
            If mintItemType = 1 Then
                mclsRate_Member.SaveInvoiceLines(mintValueLine, Me.dgRate, mblnIsSaved, mstrQuote, msngPeriod, mintItemType, mintPeriodID, _
                                                   mstrQuoteID, cboPlanType.SelectedValue)

            ElseIf mintItemType = 2 Then
                mclsRate_Member.SaveInvoiceLines(mintItemTypeSpec, Me.dgRate, mblnIsSaved, mstrQuote, msngPeriod, mintItemType, mintPeriodID, _
                                                   mstrQuoteID, cboPlanType.SelectedValue)

            ElseIf mintItemType = 3 Then
                mclsRate_Member.SaveInvoiceLines(mintTimeUnitCode, Me.dgRate, mblnIsSaved, mstrQuote, msngPeriod, 3, mintPeriodID, _
                                                   mstrQuoteID, cboPlanType.SelectedValue)

            End If

            mclsRate_Member.SaveInvoiceRates(Me.dgRate, msngPeriod, mintItemType, mblnFriendShip)

            ' Only a Yes answer clears the valuation and marks the dialog accepted, unless clearing
            ' the valuation fails. On No the lines are still saved, but OpenForEdit returns False
            ' and no totals are computed. The cleanup below runs on either answer.
            If zaldetiaMsgBox.Show(MessageCatalog.GetMessage(2415, StringTable.GetString2(150116)), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                mblnHasSaveClick = True
                ' DeleteRateValuation can reset mblnHasSaveClick to False, so the True set just
                ' above is not final.
                DeleteRateValuation()
            Else
                mblnHasSaveClick = False
            End If

            ' Cleanup runs on either answer. Fresh instances clear the availability and rate
            ' records for the quote, and then the record list is reloaded for this age and item
            ' type.
            [myClass] = New AvailabilityUpdater
            [myClass].DeleteRecord2(mstrQuoteID)

            [myClass] = Nothing

            objRateQuotation = New BillingCalculator
            objRateQuotation.DeleteRecord(mstrQuoteID)

            objRateQuotation = Nothing

            DatabaseModule.LoadRecordList(mintClaimEffictiveAge, mintItemType)

            ' Close triggers FormClosing and its SaveValue. An exception anywhere above is
            ' reported instead and keeps the form open.
            Me.Close()
        Catch ex As System.Exception
            AppState.HandleError(mstrFormCaption & StringTable.GetString2(150120), ex.Message, "")
        End Try
    End Sub

    Private Sub dgRate_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgRate.CellClick
        Dim rectCell As Rectangle
        Try
            ' The combo is hidden on every click and re-shown below only when the clicked cell
            ' qualifies.
            Me.cboPlanType.Visible = False

            If Me.dgRate.CurrentRow.Index = -1 Then Exit Sub

            ' The plan-type combo is laid over a column 2 cell only outside edit mode and when
            ' ChangePlanTypeRight is 1. It is not shown for rows whose cell 11 or 12 is True, or
            ' whose column 3 is read-only.
            If mblnIsEdit = False And AppState.ChangePlanTypeRight = 1 Then
                If Me.dgRate.CurrentCell.ColumnIndex = 2 Then
                    If Me.dgRate.Rows(e.RowIndex).Cells(11).Value = True Then Exit Sub
                    If Me.dgRate.Rows(e.RowIndex).Cells(12).Value = True Then Exit Sub
                    If Me.dgRate.CurrentRow.Cells(3).ReadOnly = True Then Exit Sub

                    ' The display rectangle is relative to the grid, so the grid's Left and Top
                    ' are added to place the combo over the cell in the parent's coordinates. The
                    ' width is then matched to the cell.
                    rectCell = Me.dgRate.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False)
                    Me.cboPlanType.Location = New Point(Me.dgRate.Left + rectCell.X, Me.dgRate.Top + rectCell.Y)
                    Me.cboPlanType.Width = rectCell.Width
                    Me.cboPlanType.Visible = True

                    Me.mintCurrentRow = Me.dgRate.CurrentRow.Index
                    Me.mintCurrentCol = Me.dgRate.CurrentCell.ColumnIndex

                    ' Suppresses the change handler while the combo text is synced to the cell, so
                    ' merely showing the combo does not rebuild rows.
                    Me.mblnComboChanged = False
                    Me.cboPlanType.Text = Me.dgRate.Rows(mintCurrentRow).Cells(mintCurrentCol).Value
                    Me.mblnComboChanged = True
                End If
            End If

        Catch ex As System.Exception
            AppState.HandleError(mstrFormCaption & StringTable.GetString2(150124), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Handles CellValueChanged despite its name. A non-numeric value in column 3 or 8 shows a
    ''' message and skips recalculation, leaving the typed value in the cell.
    ''' </summary>
    Private Sub dgRate_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgRate.CellValueChanged
        Dim mintFlg As Integer
        If e.ColumnIndex = 3 Or e.ColumnIndex = 8 Then
            If IsNumeric(Me.dgRate.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) = False Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(589, StringTable.GetString2(150128)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
        End If

        ' The column picks the update flag. Outside edit mode, columns 3, 7, 8 and 10 map to flags
        ' 2, 6, 7 and 9; in edit mode, columns 2, 8 and 10 map to 2, 7 and 9. The branches test
        ' the current cell's column but pass the edited column from the event. Other columns only
        ' refresh the heading.
        If mblnIsEdit = False Then
            If Me.dgRate.CurrentCell.ColumnIndex = 3 Then
                mintFlg = 2
                mclsRate_Member.ApplyRowUpdateExtended(Me.dgRate, e.RowIndex, e.ColumnIndex, mintFlg, mintRateperiod, mintItemType)
            End If
            If Me.dgRate.CurrentCell.ColumnIndex = 7 Then
                mintFlg = 6
                mclsRate_Member.ApplyRowUpdateExtended(Me.dgRate, e.RowIndex, e.ColumnIndex, mintFlg, mintRateperiod, mintItemType)
            End If
            If Me.dgRate.CurrentCell.ColumnIndex = 8 Then
                mintFlg = 7
                mclsRate_Member.ApplyRowUpdateExtended(Me.dgRate, e.RowIndex, e.ColumnIndex, mintFlg, mintRateperiod, mintItemType)
            End If
            If Me.dgRate.CurrentCell.ColumnIndex = 10 Then
                mintFlg = 9
                mclsRate_Member.ApplyRowUpdateExtended(Me.dgRate, e.RowIndex, e.ColumnIndex, mintFlg, mintRateperiod, mintItemType)
            End If
        Else
            If Me.dgRate.CurrentCell.ColumnIndex = 2 Then
                mintFlg = 2
                mclsRate_Member.ApplyRowUpdateBasic(Me.dgRate, e.RowIndex, e.ColumnIndex, mintFlg, mintRateperiod, mintItemType)
            End If
            If Me.dgRate.CurrentCell.ColumnIndex = 8 Then
                mintFlg = 7
                mclsRate_Member.ApplyRowUpdateBasic(Me.dgRate, e.RowIndex, e.ColumnIndex, mintFlg, mintRateperiod, mintItemType)
            End If
            If Me.dgRate.CurrentCell.ColumnIndex = 10 Then
                mintFlg = 9
                mclsRate_Member.ApplyRowUpdateBasic(Me.dgRate, e.RowIndex, e.ColumnIndex, mintFlg, mintRateperiod, mintItemType)
            End If
        End If

        Me.gbMain.ValuesSecondary.Heading = Me.dgRate.RowCount & MessageCatalog.GetMessage(105, StringTable.GetString2(150132))
    End Sub

    ''' <summary>
    ''' Scrolling would leave the combo floating over the wrong cell, so it is hidden; column header
    ''' clicks do the same.
    ''' </summary>
    Private Sub dgRate_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles dgRate.Scroll
        Me.cboPlanType.Visible = False
    End Sub

    ''' <summary>
    ''' Handles cboPlanType despite its name. It rebuilds the schedule rows for the row saved by
    ''' CellClick, using the chosen plan value and text plus the caller's product lines.
    ''' </summary>
    Private Sub cboTown_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPlanType.SelectedIndexChanged
        If mblnComboChanged = False Then Exit Sub

        mclsRate_Member.RebuildScheduleRows(mintCurrentRow, Me.dgRate, cboPlanType.SelectedValue, cboPlanType.Text, mintItemType, marrProductLine)

        Me.gbMain.ValuesSecondary.Heading = Me.dgRate.RowCount & MessageCatalog.GetMessage(105, StringTable.GetString2(150136))
    End Sub

    Private Sub dgRate_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgRate.ColumnHeaderMouseClick
        Me.cboPlanType.Visible = False
    End Sub

    ''' <summary>
    ''' For the listed columns, a key sequence from the string table is sent as the cell gains
    ''' focus; columns 2 and 4 to 7 outside edit mode do nothing. SendKeys delivers the keys to
    ''' whichever control has focus at that moment.
    ''' </summary>
    Private Sub dgRate_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgRate.CellEnter
        Try
            If Me.dgRate.CurrentRow.Index = -1 Then Exit Sub

            If mblnIsEdit = False Then
                Select Case e.ColumnIndex
                    Case 2

                    Case 3, 8
                        System.Windows.Forms.SendKeys.Send(StringTable.GetString2(150140))
                    Case 4, 5, 6, 7

                End Select
            Else
                Select Case e.ColumnIndex

                    Case 2, 7
                        System.Windows.Forms.SendKeys.Send(StringTable.GetString2(150144))
                End Select
            End If
        Catch ex As System.Exception
            AppState.HandleError(mstrFormCaption & StringTable.GetString2(150148), ex.Message, "")
        End Try
    End Sub

    Private Sub cboMemberStatus_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMemberStatus.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Reloads everything for the chosen status in a fixed order. It looks up the type ID, sets it
    ''' as the last index, saves, publishes the summary, clears availability records, processes
    ''' record rows, clears and rebuilds rate links, and finally refreshes the grid.
    ''' </summary>
    Private Sub btnLoad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLoad.Click
        Dim strFilter As String = ""
        Try

            ' With no selection (index -1), mintItemType keeps its previous value.
            If cboMemberStatus.SelectedIndex = 0 Then
                mintItemType = 3
            ElseIf cboMemberStatus.SelectedIndex = 1 Then
                mintItemType = 2
            ElseIf cboMemberStatus.SelectedIndex = 2 Then
                mintItemType = 1
            End If


            If mintItemType = 2 Then
                strFilter = StringTable.GetString2(150152) & mintItemTypeSpec & StringTable.GetString2(150156)
            ElseIf mintItemType = 1 Then
                strFilter = StringTable.GetString2(150160) & mintValueLine & StringTable.GetString2(150164)
            ElseIf mintItemType = 3 Then
                strFilter = StringTable.GetString2(150168) & mintTimeUnitCode & StringTable.GetString2(150172)
            End If

            ' The lookup returns text, and Val turns a blank or non-numeric result into 0.
            mintQuoteTypeID = Val(DatabaseModule.QueryString(strFilter))

            mclsRate_Member.SetLastIndex(mintQuoteTypeID)
            mclsRate_Member.SaveValue(mstrQuoteID)
            mclsRate_Member.PublishSummary(mstrQuoteID, mintClaimEffictiveAge, mintItemType)

            Dim objUpdater As AvailabilityUpdater = New AvailabilityUpdater
            objUpdater.DeleteRecord2(mstrQuoteID)
            objUpdater = Nothing

            mclsRate_Member.ProcessRecordRows(mintItemType, mintClaimEffictiveAge, mstrQuoteID)

            Dim objRate As BillingCalculator = New BillingCalculator
            objRate.DeleteRecord(mstrQuoteID)
            objRate.RebuildLinks(mstrQuoteID, mintClaimEffictiveAge, mintItemType)
            objRate = Nothing

            Call RefreshGrid()
            If mintItemType = 2 Then
                gbMain.ValuesPrimary.Description = MessageCatalog.GetMessage(593, StringTable.GetString2(150176))
            ElseIf mintItemType = 1 Then
                Me.gbMain.ValuesPrimary.Description = MessageCatalog.GetMessage(594, StringTable.GetString2(150180))
            ElseIf mintItemType = 3 Then
                Me.gbMain.ValuesPrimary.Description = MessageCatalog.GetMessage(595, StringTable.GetString2(150184))
            End If
            ' Records which status index the grid was last loaded for.
            mintMemberStatusIndex_Old = cboMemberStatus.SelectedIndex

        Catch ex As System.Exception
            AppState.HandleError(mstrFormCaption & StringTable.GetString2(150188), ex.Message, "")
        End Try
    End Sub

    Private Sub SetCboEvent()
        AddHandler Me.dgRate.EditingControlShowing, AddressOf dgRate_EditingControlShowing
    End Sub

    ''' <summary>
    ''' DataGridView reuses its editing controls, so the handler is removed before it is added.
    ''' Without the removal, each edit would attach one more handler to the same control.
    ''' </summary>
    Private Sub dgRate_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs)
        RemoveHandler e.Control.KeyPress, AddressOf Me.TextBox_KeyPress
        AddHandler e.Control.KeyPress, AddressOf Me.TextBox_KeyPress
    End Sub

    Private Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Setting Handled to True discards the keystroke, so the helper's result decides whether
        ' the character reaches the cell. sender.Text is late-bound to the editing control's text.
        e.Handled = SalesHelpers.IsKeyAllowedForText(e.KeyChar, sender.Text, True, False, False)
    End Sub
End Class
