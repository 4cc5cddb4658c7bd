' Edits the tax settings that take effect from a given date: an occupancy tax rate, flat occupancy
' amounts per day and per stay, a sales tax rate, and two exempt-day counts. The caller uses
' ShowForEdit, which stores the incoming values in fields and shows the form modally. The Load
' handler reads those fields to set captions, enable or disable each box through TaxCalculator
' lookups, fill the boxes, and copy each control's value into its Tag as the baseline for change
' checks. The link labels open a history dialog that can replace a stored value and reload the
' boxes. Saving validates the input, loads the values into the shared TaxCalculator, and persists
' them on a BackgroundWorker while a modal waiting dialog holds the UI thread until the completion
' handler reports the outcome through m_blnSaved.
Imports System.ComponentModel
Imports ComponentFactory.Krypton.Toolkit

Public Class OccupancyTaxForm
    ''' <summary>
    ''' Effective date passed to ShowForEdit. It goes to every TaxCalculator lookup and to the save,
    ''' and the date picker shows it when the current setting is being marked as new.
    ''' </summary>
    Dim m_dt As Date
    ''' <summary>
    ''' Exempt-day counts supplied by the caller. LoadTaxValues copies them into the two day boxes
    ''' unless a positive history value was picked.
    ''' </summary>
    Dim m_intOccTaxExemptDays As Integer, m_intOccTaxPerDayExemptDays As Integer
    ''' <summary>
    ''' Values supplied by ShowForEdit and read back by LoadTaxValues.
    ''' m_blnMarkCurrentSettingAsNewFrom picks the picker date and the caption, and during Load it
    ''' lets LoadTaxValues fill all four amount boxes.
    ''' </summary>
    Dim m_dblOccupancyTax As Double, m_dblOccupancyFlatTaxPerDay As Double, _
        m_dblOccupancyFlatTaxPerStay As Double, m_dblSalesTax As Double, _
        m_blnMarkCurrentSettingAsNewFrom As Boolean
    ''' <summary>
    ''' Stays False until Load has filled the boxes. While False, the CheckedChanged handlers ignore
    ''' the check states set by code, and the second branch of each LoadTaxValues test can fire.
    ''' </summary>
    Dim m_blnCanRaiseChangedEvents As Boolean
    ''' <summary>
    ''' Each link handler clears this flag and hands it to the history dialog. When it is True,
    ''' LoadTaxValues overwrites boxes that differ from the stored values and
    ''' CheckForChangesInTaxOrFees reports a change.
    ''' </summary>
    Dim m_blnHistoryValueSelected As Boolean
    ''' <summary>
    ''' Set only to True, by SetChangeValueChangedFlags before each save, so once a field is flagged
    ''' it stays flagged for the life of the form. SaveData passes the flags to TaxCalculator.
    ''' </summary>
    Dim m_blnOccupancyTaxChanged As Boolean, m_blnOccupancyFlatTaxPerDayChanged As Boolean, _
        m_blnOccupancyFlatTaxPerStayChanged As Boolean, m_blnSalesTaxChanged As Boolean
    ''' <summary>
    ''' Result of the last btnSave_Click: True only when validation and the save both succeeded.
    ''' btnSaveClose_Click reads it to decide whether to close.
    ''' </summary>
    Dim m_blnFirstTime As Boolean = False
    ''' <summary>
    ''' Written on the UI thread by the RunWorkerCompleted handler and read by SaveData after the
    ''' waiting dialog returns.
    ''' </summary>
    Dim m_blnSaved As Boolean
    ''' <summary>
    ''' When True, ShowForEdit hides both save buttons, and each link handler passes True as the
    ''' last argument to the history dialog.
    ''' </summary>
    Dim m_blnShowSummaryDialog As Boolean

    ''' <summary>
    ''' Created in the Load handler and shared by the enable-state lookups, the history reloads,
    ''' SaveData and the worker thread's RunSaveData.
    ''' </summary>
    Dim m_TaxManager As TaxCalculator

    Private Sub InitializeComponent(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            Me.Icon = My.Forms.FloorPlanForm.Icon
            Me.AllowFormChrome = GlobalState.IsInitialized

            m_TaxManager = New TaxCalculator

            m_blnCanRaiseChangedEvents = False

            If Not GlobalState.IsLateChargeEnabled Then
                lnkOccupancyFlatTaxPerDay.LinkArea = New System.Windows.Forms.LinkArea(0, 0)
                lnkOccupancyFlatTaxPerStay.LinkArea = New System.Windows.Forms.LinkArea(0, 0)
                lnkOccupanyTaxRate.LinkArea = New System.Windows.Forms.LinkArea(0, 0)
                lnkSalesTaxRate.LinkArea = New System.Windows.Forms.LinkArea(0, 0)
            End If

            If DataAccess.HasRows("CURRENT_DATE_EXISTS_QUERY") AndAlso _
                CDate(DataAccess.GetStringValue("CURRENT_DATE_QUERY")) = m_dt Then
                btnSave.Visible = False
            End If

            WireUpAllControlHandlers()

            SetupFormCaptions()

            SetTaxManagerControlStatus()

            LoadTaxValues()
            m_blnCanRaiseChangedEvents = True

            SetControlTags()

        Catch exc As Exception
            GlobalState.LogError(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, exc.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Every amount box and the first exempt-day box select their whole text on focus.
    ''' txtOccTaxExemptDays also has its own KeyPress handler through a Handles clause, so two
    ''' handlers set e.Handled for it, and whichever runs last decides.
    ''' </summary>
    Private Sub WireUpAllControlHandlers()
        AddHandler Me.txtOccupancyTax.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler Me.txtOccTaxExemptDays.GotFocus, AddressOf UiHelpers.SelectAllText

        AddHandler Me.txtOccupancyFlatTaxPerDay.GotFocus, AddressOf UiHelpers.SelectAllText

        AddHandler Me.txtOccupancyFlatTaxPerStay.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler Me.txtSalesTax.GotFocus, AddressOf UiHelpers.SelectAllText

        AddHandler Me.txtOccTaxExemptDays.KeyPress, AddressOf KeyPressHandler
        AddHandler Me.txtOccupancyFlatTaxPerDay.KeyPress, AddressOf KeyPressHandler
        AddHandler Me.txtOccupancyFlatTaxPerStay.KeyPress, AddressOf KeyPressHandler
        AddHandler Me.txtOccupancyTax.KeyPress, AddressOf KeyPressHandler
        AddHandler Me.txtSalesTax.KeyPress, AddressOf KeyPressHandler
    End Sub

    ''' <summary>
    ''' Runs before SetTaxManagerControlStatus and LoadTaxValues. The check states set here are
    ''' provisional. Any exception is logged and swallowed, so Load goes on with whatever was set
    ''' before the failure.
    ''' </summary>
    Private Sub SetupFormCaptions()
        Try
            With Me.dtpTaxApplicableFrom
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = GlobalState.DateFormat
                ' Normally the picker shows the day after GlobalState.StartDate. When the current
                ' setting is marked as new, it shows m_dt instead. The picker is then disabled, so
                ' the date cannot be changed on this form.
                .Value = CDate(IIf(m_blnMarkCurrentSettingAsNewFrom = False, GlobalState.StartDate.AddDays(1), m_dt))
                .Enabled = False
            End With

            ' The caption repeats the picker's date so the user can see which effective date is
            ' being edited.
            If m_blnMarkCurrentSettingAsNewFrom = False Then
                Me.Text = ResourceHelper.GetLocalizedString(996, "tax_rates_occupancy_add_new_tax_rate_through") & CStr(dtpTaxApplicableFrom.Value)
            Else
                Me.Text = ResourceHelper.GetLocalizedString(997, "tax_rates_occupancy_update_tax_rate_differently") & CStr(dtpTaxApplicableFrom.Value)
            End If

            Me.hgOccupancyTax.Text = GlobalState.OccupancyTaxName & ResourceHelper.GetLocalizedString(465, "tax_rates_occupancy_tax_title")
            Me.hgSalesTax.Text = GlobalState.SalesTaxName & ResourceHelper.GetLocalizedString(465, "tax_rates_occupancy_tax_title")

            Me.lnkOccupanyTaxRate.Text = GlobalState.OccupancyTaxName & ResourceHelper.GetLocalizedString(465, "tax_rates_occupancy_tax_title")
            Me.lnkOccupancyFlatTaxPerDay.Text = GlobalState.CaptionThree
            Me.lnkOccupancyFlatTaxPerStay.Text = GlobalState.CaptionFour
            Me.lnkSalesTaxRate.Text = GlobalState.SalesTaxName & ResourceHelper.GetLocalizedString(465, "tax_rates_occupancy_tax_title")

            ' The initial check states come from the global exempt-day counts, e.g. a global count
            ' of 5 gives Checked.
            Me.chkOccTaxExemptDays.CheckState = _
                CType(IIf(GlobalState.OccTaxExemptDays > 0, CheckState.Checked, CheckState.Unchecked), CheckState)

            Me.chkOccTaxPerDayExemptDays.CheckState = _
                CType(IIf(GlobalState.OccTaxPerDayExemptDays > 0, CheckState.Checked, CheckState.Unchecked), CheckState)

            ' Three characters cap a typed count at 999. AreYouSureDialog asks for confirmation
            ' above 366.
            txtOccTaxExemptDays.MaxLength = 3
            txtOccTaxPerDayExemptDays.MaxLength = 3

            ' The buttons next to the flat per-day and per-stay boxes show the currency symbol,
            ' since those boxes hold amounts, not percentages.
            btnTaxPerDay.Text = GlobalState.CurrencySymbol
            btnTaxPerStay.Text = GlobalState.CurrencySymbol

        Catch exc As Exception
            GlobalState.LogError(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, exc.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Each of the four amount boxes is rewritten in two cases: a history value was picked and Val
    ''' of the box differs from the field, or the form is still loading and the current setting is
    ''' marked as new. Otherwise the box keeps its contents. Example: history picked,
    ''' m_dblOccupancyTax = 5, box "7.00", Val gives 7 ≠ 5, so the box is reformatted from 5.
    ''' Because every field is tested while the flag is set, any other box that differs from its
    ''' field is rewritten too.
    ''' </summary>
    Private Sub LoadTaxValues()
        Try
            If m_blnHistoryValueSelected And m_dblOccupancyTax <> Val(txtOccupancyTax.Text) Then
                txtOccupancyTax.Text = Format(m_dblOccupancyTax, "FINANCIAL_FORMAT")
            ElseIf m_blnMarkCurrentSettingAsNewFrom And Not m_blnCanRaiseChangedEvents Then
                txtOccupancyTax.Text = Format(m_dblOccupancyTax, "FINANCIAL_FORMAT")
            End If

            If m_blnHistoryValueSelected And m_dblOccupancyFlatTaxPerDay <> Val(txtOccupancyFlatTaxPerDay.Text) Then
                txtOccupancyFlatTaxPerDay.Text = Format(m_dblOccupancyFlatTaxPerDay, "FINANCIAL_FORMAT")
            ElseIf m_blnMarkCurrentSettingAsNewFrom And Not m_blnCanRaiseChangedEvents Then
                txtOccupancyFlatTaxPerDay.Text = Format(m_dblOccupancyFlatTaxPerDay, "FINANCIAL_FORMAT")
            End If

            If m_blnHistoryValueSelected And m_dblOccupancyFlatTaxPerStay <> Val(txtOccupancyFlatTaxPerStay.Text) Then
                txtOccupancyFlatTaxPerStay.Text = Format(m_dblOccupancyFlatTaxPerStay, "FINANCIAL_FORMAT")
            ElseIf m_blnMarkCurrentSettingAsNewFrom And Not m_blnCanRaiseChangedEvents Then
                txtOccupancyFlatTaxPerStay.Text = Format(m_dblOccupancyFlatTaxPerStay, "FINANCIAL_FORMAT")
            End If

            If m_blnHistoryValueSelected And m_dblSalesTax <> Val(txtSalesTax.Text) Then
                txtSalesTax.Text = Format(m_dblSalesTax, "FINANCIAL_FORMAT")
            ElseIf m_blnMarkCurrentSettingAsNewFrom And Not m_blnCanRaiseChangedEvents Then
                txtSalesTax.Text = Format(m_dblSalesTax, "FINANCIAL_FORMAT")
            End If

            ' A positive rate picked from history resets the exempt days to 0. Otherwise the
            ' caller's count is shown, and the box is enabled only when that count is positive.
            ' This code never disables the box: a count of 0 shows "0" and leaves its enabled
            ' state as it was.
            If m_dblOccupancyTax > 0 And m_blnHistoryValueSelected Then
                txtOccTaxExemptDays.Text = CStr(0)
            Else
                txtOccTaxExemptDays.Text = CStr(m_intOccTaxExemptDays)
                If m_intOccTaxExemptDays > 0 Then
                    txtOccTaxExemptDays.Enabled = True
                End If
            End If

            If m_dblOccupancyFlatTaxPerDay > 0 And m_blnHistoryValueSelected Then
                txtOccTaxPerDayExemptDays.Text = CStr(0)
            Else
                txtOccTaxPerDayExemptDays.Text = CStr(m_intOccTaxPerDayExemptDays)
                If m_intOccTaxPerDayExemptDays > 0 Then
                    txtOccTaxPerDayExemptDays.Enabled = True
                End If
            End If

            ' These final check states override the ones SetupFormCaptions derived from
            ' OccTaxExemptDays and OccTaxPerDayExemptDays, so the box contents decide. Example: text
            ' "0" leaves the box unchecked even when OccTaxExemptDays is 5.
            Me.chkOccTaxExemptDays.CheckState = _
                CType(IIf(Val(txtOccTaxExemptDays.Text) > 0, CheckState.Checked, CheckState.Unchecked), CheckState)

            Me.chkOccTaxPerDayExemptDays.CheckState = _
                CType(IIf(Val(txtOccTaxPerDayExemptDays.Text) > 0, CheckState.Checked, CheckState.Unchecked), CheckState)

        Catch exc As Exception
            GlobalState.LogError(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, exc.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Takes the baseline snapshot used for change checks: amounts and day counts as Doubles parsed
    ''' with Val, and check boxes as CheckState values. It is called once after Load fills the boxes
    ''' and again after each successful save, so a repeat Save with no edits compares equal.
    ''' </summary>
    Private Sub SetControlTags()
        txtOccupancyFlatTaxPerDay.Tag = Val(txtOccupancyFlatTaxPerDay.Text)
        txtOccupancyFlatTaxPerStay.Tag = Val(txtOccupancyFlatTaxPerStay.Text)
        txtOccupancyTax.Tag = Val(txtOccupancyTax.Text)
        txtSalesTax.Tag = Val(txtSalesTax.Text)
        txtOccTaxExemptDays.Tag = Val(txtOccTaxExemptDays.Text)
        txtOccTaxPerDayExemptDays.Tag = Val(txtOccTaxPerDayExemptDays.Text)
        chkOccTaxExemptDays.Tag = chkOccTaxExemptDays.CheckState
        chkOccTaxPerDayExemptDays.Tag = chkOccTaxPerDayExemptDays.CheckState
    End Sub

    ''' <summary>
    ''' Applies only when the sender is a KryptonTextBox. The key is swallowed when
    ''' UiHelpers.IsValidKeyForObject returns True. This handler passes True as the third argument,
    ''' while the exempt-day handlers pass False.
    ''' </summary>
    Private Sub KeyPressHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If TypeOf sender Is KryptonTextBox Then
            e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, sender, True, False, False)
        End If
    End Sub

    ''' <summary>
    ''' Runs the checks in a fixed order. The first failing check focuses the box at fault and
    ''' returns False, so SaveData is skipped. The two checks for more than 366 days only ask the
    ''' user, and Yes lets the remaining checks run. The others are hard errors. An exception is
    ''' logged and also returns False.
    ''' </summary>
    Private Function AreYouSureDialog() As Boolean
        Try

            ' Example: checked with 400 days. The user is asked, No focuses the box and stops the
            ' save, and Yes goes on to the next check.
            If chkOccTaxExemptDays.Checked And Val(txtOccTaxExemptDays.Text) > 366 Then
                If zaldetiaMsgBox.Show(GlobalState.OccupancyTaxName & ResourceHelper.GetLocalizedString(998, "tax_rates_occupancy_high_tax_rate_are_you_sure") _
                                & "LINE_BREAK" _
                                & ResourceHelper.GetLocalizedString(729, "QUESTION_YES_NO"), GlobalState.MessageTitle, _
                                  MessageBoxButtons.YesNo, _
                                MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.No Then

                    txtOccTaxExemptDays.Focus()
                    Return False
                End If
            End If

            If chkOccTaxPerDayExemptDays.CheckState = CheckState.Checked And Val(txtOccTaxPerDayExemptDays.Text) > 366 Then
                If zaldetiaMsgBox.Show(GlobalState.OccupancyTaxName & ResourceHelper.GetLocalizedString(999, "tax_rates_occupancy_high_tax_rate_are_you_sure") _
                                & "LINE_BREAK" _
                                & ResourceHelper.GetLocalizedString(729, "QUESTION_YES_NO"), GlobalState.MessageTitle, _
                                  MessageBoxButtons.YesNo, _
                                MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.No Then

                    txtOccTaxPerDayExemptDays.Focus()
                    Return False
                End If
            End If

            ' A checked exemption needs a positive day count. Val treats an empty box as 0, so a
            ' checked box left blank is rejected here.
            If chkOccTaxExemptDays.CheckState = CheckState.Checked And Val(txtOccTaxExemptDays.Text) <= 0 Then
                zaldetiaMsgBox.Show(GlobalState.OccupancyTaxName & ResourceHelper.GetLocalizedString(1000, "tax_rates_occupancy_number_of_days_to_exempt_taxing") & "LINE_BREAK" _
                               & ResourceHelper.GetLocalizedString(1001, "ENTER_INFO"), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtOccTaxExemptDays.Focus()
                Return False
            End If

            If chkOccTaxPerDayExemptDays.CheckState = CheckState.Checked And Val(txtOccTaxPerDayExemptDays.Text) <= 0 Then
                zaldetiaMsgBox.Show(GlobalState.OccupancyTaxName & ResourceHelper.GetLocalizedString(1000, "tax_rates_occupancy_number_of_days_to_exempt_taxing") & "LINE_BREAK" _
                               & ResourceHelper.GetLocalizedString(1001, "ENTER_INFO"), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtOccTaxPerDayExemptDays.Focus()
                Return False
            End If


            ' Exempt days are refused while the rate they apply to is zero. Example: rate "0.00"
            ' with the exemption checked stops the save and focuses the rate box.
            If chkOccTaxExemptDays.CheckState = CheckState.Checked And Val(txtOccupancyTax.Text) = 0 Then
                zaldetiaMsgBox.Show(GlobalState.OccupancyTaxName & ResourceHelper.GetLocalizedString(1002, "tax_rates_occupancy_number_of_days_rate") & "LINE_BREAK" _
                               & ResourceHelper.GetLocalizedString(1001, "ENTER_INFO"), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtOccupancyTax.Focus()
                Return False
            End If

            If chkOccTaxPerDayExemptDays.CheckState = CheckState.Checked And Val(txtOccupancyFlatTaxPerDay.Text) = 0 Then
                zaldetiaMsgBox.Show(GlobalState.OccupancyTaxName & ResourceHelper.GetLocalizedString(1002, "tax_rates_occupancy_number_of_days_rate") & "LINE_BREAK" _
                               & ResourceHelper.GetLocalizedString(1001, "ENTER_INFO"), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtOccupancyFlatTaxPerDay.Focus()
                Return False
            End If

            Return True
        Catch exc As Exception
            GlobalState.LogError(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, exc.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True if any amount, day count or check state differs from the Tag baseline, if any
    ''' sticky change flag is set, or if a history value was picked. The exempt-day Tags may hold a
    ''' value parked there by the CheckedChanged handlers, not the one from the last snapshot.
    ''' </summary>
    Private Function CheckForChangesInTaxOrFees() As Boolean
        If Val(txtOccupancyTax.Text) <> Val(txtOccupancyTax.Tag) _
            Or Val(txtOccupancyFlatTaxPerDay.Text) <> Val(txtOccupancyFlatTaxPerDay.Tag) _
            Or Val(txtOccupancyFlatTaxPerStay.Text) <> Val(txtOccupancyFlatTaxPerStay.Tag) _
            Or Val(txtSalesTax.Text) <> Val(txtSalesTax.Tag) _
            Or chkOccTaxExemptDays.CheckState <> chkOccTaxExemptDays.Tag _
            Or chkOccTaxPerDayExemptDays.CheckState <> chkOccTaxPerDayExemptDays.Tag _
            Or m_blnOccupancyTaxChanged Or m_blnSalesTaxChanged _
            Or m_blnOccupancyFlatTaxPerDayChanged Or m_blnOccupancyFlatTaxPerStayChanged _
            Or m_blnHistoryValueSelected _
            Or Val(txtOccTaxExemptDays.Text) <> Val(txtOccTaxExemptDays.Tag) _
            Or Val(txtOccTaxPerDayExemptDays.Text) <> Val(txtOccTaxPerDayExemptDays.Tag) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Raises a flag for each amount box whose parsed value differs from its baseline Tag. It never
    ''' lowers one, so an edit that was later saved still counts.
    ''' </summary>
    Private Sub SetChangeValueChangedFlags()
        If Val(txtOccupancyTax.Text) <> Val(txtOccupancyTax.Tag) Then m_blnOccupancyTaxChanged = True
        If Val(txtOccupancyFlatTaxPerDay.Text) <> Val(txtOccupancyFlatTaxPerDay.Tag) Then m_blnOccupancyFlatTaxPerDayChanged = True
        If Val(txtOccupancyFlatTaxPerStay.Text) <> Val(txtOccupancyFlatTaxPerStay.Tag) Then m_blnOccupancyFlatTaxPerStayChanged = True
        If Val(txtSalesTax.Text) <> Val(txtSalesTax.Tag) Then m_blnSalesTaxChanged = True
    End Sub


    ''' <summary>
    ''' Called only after AreYouSureDialog passes. It returns True only when the background save
    ''' reports success and any follow-up breakdown succeeds. On False, btnSave_Click leaves the
    ''' baseline Tags unchanged.
    ''' </summary>
    Private Function SaveData() As Boolean
        Dim blnClosing As Boolean
        Try
            SetChangeValueChangedFlags()
            ' These setters feed the TaxCalculator that RunSaveData uses on the worker thread, so
            ' they must run before RunWorkerAsync.
            With m_TaxManager
                .SetOccupancyTaxRate(Val(txtOccupancyTax.Text))
                .SetOccupancyFlatTaxPerDayAmount(Val(txtOccupancyFlatTaxPerDay.Text))
                .SetOccupancyFlatTaxPerStayAmount(Val(txtOccupancyFlatTaxPerStay.Text))
                .SetSalesTaxRate(Val(txtSalesTax.Text))
                .SetIsTaxInclusive(m_blnOccupancyTaxChanged)
                .SetIsOccupancyTaxed(m_blnOccupancyFlatTaxPerDayChanged)
                .SetIsSalesTaxed(m_blnOccupancyFlatTaxPerStayChanged)
                .SetIsExemptAfterStay(m_blnSalesTaxChanged)
            End With

            bkWorker.RunWorkerAsync()

            ' RunWorkerCompleted is raised on the UI thread, so it cannot run until WaitForm's
            ' modal loop pumps messages. It is what closes WaitForm and sets m_blnSaved, and
            ' ShowDialog blocks here until then.
            If bkWorker.IsBusy Then
                My.Forms.LoadingDialog.ShowDialog()
            End If
            ' m_blnSaved is False after a cancelled or failed worker, or when RunSaveData returned
            ' False.
            If Not m_blnSaved Then Return False

            If blnClosing = False Then
                ' The breakdown is recalculated here only when the exempt-day count differs from
                ' its baseline and all three DataAccess checks are True. A failure makes the whole
                ' save report False.
                If Val(txtOccTaxExemptDays.Text) <> Val(txtOccTaxExemptDays.Tag) Then
                    If DataAccess.HasStoredRows() And DataAccess.HasPendingRows() And DataAccess.HasActiveRows() Then
                        If Not m_TaxManager.CalculateTaxBreakdown() Then Return False
                    End If
                End If
            End If

            Return True
        Catch exc As Exception
            GlobalState.LogError(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, exc.Message, "")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Locks each box whose TryLoadTaxRate lookup for m_dt returns True, and unlocks it otherwise.
    ''' Each box uses its own argument set, and the history handlers repeat the same sets. An
    ''' exception is logged and leaves the remaining boxes as the designer set them.
    ''' </summary>
    Private Sub SetTaxManagerControlStatus()
        Try

            If m_TaxManager.TryLoadTaxRate(True, 1, 0, 0, 0, Me.m_dt, True) = True Then
                Me.txtOccupancyTax.Enabled = False
            Else
                Me.txtOccupancyTax.Enabled = True
            End If

            If m_TaxManager.TryLoadTaxRate(True, 1, 1, 1, 0, Me.m_dt, True) = True Then
                Me.txtOccupancyFlatTaxPerDay.Enabled = False
            Else
                Me.txtOccupancyFlatTaxPerDay.Enabled = True
            End If

            ' An exemption check box is usable only while its rate box is, so days cannot be
            ' exempted from a rate that is locked.
            Me.chkOccTaxExemptDays.Enabled = Me.txtOccupancyTax.Enabled
            Me.chkOccTaxPerDayExemptDays.Enabled = Me.txtOccupancyFlatTaxPerDay.Enabled

            If m_TaxManager.TryLoadTaxRate(True, 1, 1, 2, 0, Me.m_dt, True) = True Then
                Me.txtOccupancyFlatTaxPerStay.Enabled = False
            Else
                Me.txtOccupancyFlatTaxPerStay.Enabled = True
            End If

            If m_TaxManager.TryLoadTaxRate(True, 3, 0, 0, 0, Me.m_dt, True) = True Then
                Me.txtSalesTax.Enabled = False
            Else
                Me.txtSalesTax.Enabled = True
            End If


        Catch exc As Exception
            GlobalState.LogError(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, exc.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Public entry point. The fields must be stored before ShowDialog, because the Load handler
    ''' raised by ShowDialog reads them. The call blocks until the form closes. In summary mode both
    ''' save buttons are hidden, leaving Cancel to close the form.
    ''' </summary>
    Public Sub ShowForEdit(ByVal dtp_Date As Date, ByVal dblOccupancyTax As Double, ByVal dblOccupancyFlatTaxPerDay As Double, ByVal dblOccupancyFlatTaxPerStay As Double, ByVal dblSalesTax As Double, ByVal intOccTaxExemptDays As Integer, ByVal intOccTaxPerDayExemptDays As Integer, ByVal blnMarkCurrentSettingAsNewFrom As Boolean, ByVal blnShowSummaryDialog As Boolean)
        Try

            m_blnMarkCurrentSettingAsNewFrom = blnMarkCurrentSettingAsNewFrom
            m_dt = dtp_Date
            m_dblOccupancyTax = dblOccupancyTax
            m_dblOccupancyFlatTaxPerDay = dblOccupancyFlatTaxPerDay
            m_dblOccupancyFlatTaxPerStay = dblOccupancyFlatTaxPerStay
            m_dblSalesTax = dblSalesTax
            m_intOccTaxExemptDays = intOccTaxExemptDays
            m_intOccTaxPerDayExemptDays = intOccTaxPerDayExemptDays
            m_blnShowSummaryDialog = blnShowSummaryDialog
            If blnShowSummaryDialog = True Then
                Me.btnSave.Visible = False
                Me.btnSaveClose.Visible = False
            End If
            Me.ShowDialog()
        Catch exc As Exception
            GlobalState.LogError(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, exc.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' On success the baseline tags reset, so a second Save with no edits compares equal.
    ''' m_blnFirstTime holds whether this Save succeeded, and Save and Close reads it to decide
    ''' whether to close.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            ' Cleared first so that a failed or rejected save leaves False for btnSaveClose_Click.
            m_blnFirstTime = False
            ' AndAlso makes SaveData run only after every validation check has passed.
            If AreYouSureDialog() AndAlso SaveData() Then
                SetControlTags()
                m_blnFirstTime = True
            End If
        Catch exc As Exception
            GlobalState.LogError(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, exc.Message, "")
        Finally
        End Try
    End Sub


    ''' <summary>
    ''' Ignored during Load. Checking restores the last parked count from the Tag and focuses the
    ''' box. Unchecking parks the current count in the Tag and shows 0. Example: box 5, uncheck →
    ''' Tag 5 and text "0". Check again → text "5".
    ''' </summary>
    Private Sub chkOccTaxExemptDays_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOccTaxExemptDays.CheckedChanged
        Try
            If m_blnCanRaiseChangedEvents = False Then Exit Sub
            Me.txtOccTaxExemptDays.Enabled = CBool(IIf(Me.chkOccTaxExemptDays.CheckState = CheckState.Checked, True, False))
            If Me.txtOccTaxExemptDays.Enabled Then
                Me.txtOccTaxExemptDays.Text = CStr(Val(txtOccTaxExemptDays.Tag))
                Me.txtOccTaxExemptDays.Focus()
            Else
                txtOccTaxExemptDays.Tag = Val(txtOccTaxExemptDays.Text)
                Me.txtOccTaxExemptDays.Text = CStr(0)

            End If
        Catch exc As Exception
            GlobalState.LogError(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, exc.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Same parking scheme as the other exemption box, applied to the per-day exemption and its
    ''' count box.
    ''' </summary>
    Private Sub chkOccTaxPerDayExemptDays_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOccTaxPerDayExemptDays.CheckedChanged
        Try
            If m_blnCanRaiseChangedEvents = False Then Exit Sub
            Me.txtOccTaxPerDayExemptDays.Enabled = CBool(IIf(Me.chkOccTaxPerDayExemptDays.CheckState = CheckState.Checked, True, False))
            If Me.txtOccTaxPerDayExemptDays.Enabled Then
                Me.txtOccTaxPerDayExemptDays.Text = CStr(Val(txtOccTaxPerDayExemptDays.Tag))
                Me.txtOccTaxPerDayExemptDays.Focus()
            Else
                txtOccTaxPerDayExemptDays.Tag = Val(txtOccTaxPerDayExemptDays.Text)
                Me.txtOccTaxPerDayExemptDays.Text = CStr(0)
            End If
        Catch exc As Exception
            GlobalState.LogError(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, exc.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Runs after the box loses focus and passes validation. Val parses the leading number, so
    ''' "12abc" becomes 12 and "abc" becomes 0 before formatting.
    ''' </summary>
    Private Sub txtOccupancyFlatTaxPerDay_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOccupancyFlatTaxPerDay.Validated
        txtOccupancyFlatTaxPerDay.Text = Format(Val(txtOccupancyFlatTaxPerDay.Text), "FINANCIAL_FORMAT")
    End Sub

    Private Sub txtOccupancyFlatTaxPerStay_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOccupancyFlatTaxPerStay.Validated
        txtOccupancyFlatTaxPerStay.Text = Format(Val(txtOccupancyFlatTaxPerStay.Text), "FINANCIAL_FORMAT")
    End Sub

    Private Sub txtOccupancyTax_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOccupancyTax.Validated
        txtOccupancyTax.Text = Format(Val(txtOccupancyTax.Text), "FINANCIAL_FORMAT")
    End Sub

    Private Sub txtSalesTax_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSalesTax.Validated
        txtSalesTax.Text = Format(Val(txtSalesTax.Text), "FINANCIAL_FORMAT")
    End Sub

    ''' <summary>
    ''' Rates above 100 are rejected: the box resets to zero and Cancel keeps focus there. Exactly
    ''' 100 is accepted. Example: 150 → error message and 0.
    ''' </summary>
    Private Sub txtOccupancyTax_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtOccupancyTax.Validating
        If Val(txtOccupancyTax.Text) > 100 Then
            zaldetiaMsgBox.Show(Me.lnkOccupanyTaxRate.Text & ResourceHelper.GetLocalizedString(1003, "tax_rates_occupancy_tax_percentage_above_invalid"), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtOccupancyTax.Text = Format(0, "FINANCIAL_FORMAT")
            e.Cancel = True
        End If
    End Sub
    ''' <summary>
    ''' Same 100 limit and reset as the occupancy rate, using the sales tax link label's text in the
    ''' message.
    ''' </summary>
    Private Sub txtSalesTax_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtSalesTax.Validating
        If Val(txtSalesTax.Text) > 100 Then
            zaldetiaMsgBox.Show(Me.lnkSalesTaxRate.Text & ResourceHelper.GetLocalizedString(1003, "tax_rates_occupancy_tax_percentage_above_invalid"), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtSalesTax.Text = Format(0, "FINANCIAL_FORMAT")
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Reuses the Save handler, then closes only if that save succeeded. On a rejected or failed
    ''' save the form stays open with the user's edits.
    ''' </summary>
    Private Sub btnSaveClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveClose.Click
        btnSave_Click(sender, e)
        If m_blnFirstTime = True Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Closes without saving. The FormClosed handler still runs.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Runs on every activation, including the return from the modal history and waiting dialogs,
    ''' so focus goes back to the occupancy rate box each time.
    ''' </summary>
    Private Sub OccupancyTaxForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        txtOccupancyTax.Focus()
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Runs the closing statement on every close path: Cancel, Save and Close, or the window's
    ''' close button.
    ''' </summary>
    Private Sub OccupancyTaxForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        DataAccess.ExecuteNonQuery("FORM_CLOSED_STATEMENT")
    End Sub


#Region " Hotel Occupany Tax last Changed link labels   "


#Region " lnkOccupanyTaxRate_LinkClicked "

    ''' <summary>
    ''' The first argument to OpenDialog selects the figure: 0 here, and 1, 2 and 3 in the sibling
    ''' handlers. Setting My.Forms.TaxDetailForm to Nothing drops the default instance, so the next
    ''' click opens a fresh one. A positive picked rate locks the box and its exemption check box.
    ''' Nothing changes the enable state when no value was picked.
    ''' </summary>
    Private Sub lnkOccupanyTaxRate_LinkClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkOccupanyTaxRate.LinkClicked
        Try
            Me.lnkOccupanyTaxRate.LinkVisited = True
            m_blnHistoryValueSelected = False
            If Me.m_blnShowSummaryDialog Then
                My.Forms.TaxDetailForm.OpenDialog(0, m_dt, m_blnHistoryValueSelected, True)
            Else
                My.Forms.TaxDetailForm.OpenDialog(0, m_dt, m_blnHistoryValueSelected, False)
            End If
            My.Forms.TaxDetailForm = Nothing
            If m_blnHistoryValueSelected = True Then
                ' Repeats the lookup used by SetTaxManagerControlStatus for this box, this time
                ' with the stored rate and False as the last argument.
                m_TaxManager.TryLoadTaxRate(True, 1, 0, 0, m_dblOccupancyTax, m_dt, False)
            End If

            LoadTaxValues()

            If m_blnHistoryValueSelected = True Then
                txtOccupancyTax.Enabled = CBool(IIf(m_dblOccupancyTax > 0, False, True))
                chkOccTaxExemptDays.Enabled = Me.txtOccupancyTax.Enabled
            End If

        Catch exc As Exception
            GlobalState.LogError(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, exc.Message, "")
            Exit Sub
        End Try

    End Sub

#End Region
#Region " lnkOccupancyFlatTaxPerDay_LinkClicked "
    ''' <summary>
    ''' Same flow as the occupancy rate link, for the flat per-day amount and its exemption check
    ''' box.
    ''' </summary>
    Private Sub lnkOccupancyFlatTaxPerDay_LinkClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkOccupancyFlatTaxPerDay.LinkClicked
        Try
            Me.lnkOccupancyFlatTaxPerDay.LinkVisited = True
            m_blnHistoryValueSelected = False
            If Me.m_blnShowSummaryDialog Then
                My.Forms.TaxDetailForm.OpenDialog(1, m_dt, m_blnHistoryValueSelected, True)
            Else
                My.Forms.TaxDetailForm.OpenDialog(1, m_dt, m_blnHistoryValueSelected, False)
            End If
            My.Forms.TaxDetailForm = Nothing

            If m_blnHistoryValueSelected = True Then
                m_TaxManager.TryLoadTaxRate(True, 1, 1, 1, m_dblOccupancyFlatTaxPerDay, m_dt, False)
            End If

            LoadTaxValues()

            If m_blnHistoryValueSelected = True Then
                txtOccupancyFlatTaxPerDay.Enabled = CBool(IIf(m_dblOccupancyFlatTaxPerDay > 0, False, True))
                chkOccTaxPerDayExemptDays.Enabled = Me.txtOccupancyFlatTaxPerDay.Enabled
            End If


        Catch exc As Exception
            GlobalState.LogError(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, exc.Message, "")
            Exit Sub
        End Try
    End Sub

#End Region

#Region " lnkOccupancyFlatTaxPerStay_LinkClicked "
    ''' <summary>
    ''' Same flow for the flat per-stay amount. Here the box's enable state is recomputed even when
    ''' nothing was picked, from whatever m_dblOccupancyFlatTaxPerStay holds: positive locks the
    ''' box, zero or less unlocks it.
    ''' </summary>
    Private Sub lnkOccupancyFlatTaxPerStay_LinkClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkOccupancyFlatTaxPerStay.LinkClicked
        Try
            Me.lnkOccupancyFlatTaxPerStay.LinkVisited = True
            m_blnHistoryValueSelected = False
            If Me.m_blnShowSummaryDialog Then
                My.Forms.TaxDetailForm.OpenDialog(2, m_dt, m_blnHistoryValueSelected, True)
            Else
                My.Forms.TaxDetailForm.OpenDialog(2, m_dt, m_blnHistoryValueSelected, False)
            End If
            My.Forms.TaxDetailForm = Nothing
            If m_blnHistoryValueSelected = True Then
                m_TaxManager.TryLoadTaxRate(True, 1, 1, 2, m_dblOccupancyFlatTaxPerStay, m_dt, False)
            End If

            LoadTaxValues()

            txtOccupancyFlatTaxPerStay.Enabled = CBool(IIf(m_dblOccupancyFlatTaxPerStay > 0, False, True))

        Catch exc As Exception
            GlobalState.LogError(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, exc.Message, "")
            Exit Sub
        End Try
    End Sub
#End Region

#Region " lnkSalesTaxRate_LinkClicked "
    ''' <summary>
    ''' Same flow for the sales tax rate. Sales tax has no exemption check box, so only the rate
    ''' box's enable state follows the picked value.
    ''' </summary>
    Private Sub lnkSalesTaxRate_LinkClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkSalesTaxRate.LinkClicked
        Try
            Me.lnkSalesTaxRate.LinkVisited = True
            m_blnHistoryValueSelected = False
            If Me.m_blnShowSummaryDialog Then
                My.Forms.TaxDetailForm.OpenDialog(3, m_dt, m_blnHistoryValueSelected, True)
            Else
                My.Forms.TaxDetailForm.OpenDialog(3, m_dt, m_blnHistoryValueSelected, False)
            End If
            My.Forms.TaxDetailForm = Nothing
            If m_blnHistoryValueSelected = True Then
                m_TaxManager.TryLoadTaxRate(True, 3, 0, 0, m_dblSalesTax, m_dt, False)
            End If

            LoadTaxValues()

            If m_blnHistoryValueSelected = True Then
                txtSalesTax.Enabled = CBool(IIf(m_dblSalesTax > 0, False, True))
            End If
        Catch exc As Exception
            GlobalState.LogError(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, exc.Message, "")
            Exit Sub
        End Try
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Key filtering for the exempt-day count box, using False as the third argument.
    ''' </summary>
    Private Sub txtOccTaxExemptDays_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtOccTaxExemptDays.KeyPress
        e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, sender, False, False, False)
    End Sub

    ''' <summary>
    ''' Same key filtering for the per-day exempt count box.
    ''' </summary>
    Private Sub txtOccTaxPerDayExemptDays_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtOccTaxPerDayExemptDays.KeyPress
        e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, sender, False, False, False)
    End Sub
    ''' <summary>
    ''' Runs on a worker thread. The Boolean from RunSaveData becomes e.Result, which the completion
    ''' handler reads.
    ''' </summary>
    Private Sub bkWorker_DoWork(ByVal sender As Object, _
      ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bkWorker.DoWork

        ' Get the BackgroundWorker that raised this event.
        Dim worker As BackgroundWorker = CType(sender, BackgroundWorker)

        ' Any exception thrown here reaches RunWorkerCompleted through e.Error.
        e.Result = RunSaveData()

        ' If the operation was canceled by the user, 
        ' set the DoWorkEventArgs.Cancel property to true.
        If worker.CancellationPending Then
            e.Cancel = True
        End If

    End Sub
    ''' <summary>
    ''' Raised on the UI thread. Closing LoadingDialog ends the ShowDialog that SaveData is blocked
    ''' in. m_blnSaved is reset first, so a cancel or error reports failure. e.Result is read only
    ''' in the last branch, because reading it throws when the worker was cancelled or failed.
    ''' </summary>
    Private Sub bkWorker_RunWorkerCompleted( _
            ByVal sender As Object, _
            ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) _
            Handles bkWorker.RunWorkerCompleted

        My.Forms.LoadingDialog.Close()
        m_blnSaved = False
        If e.Cancelled = True Then
            ' Canceled=True only if the user canceled 
            ' the worker in the DoWork event handler.
            zaldetiaMsgBox.Show("system_working_save_canceled", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        ElseIf Not (e.Error Is Nothing) Then
            ' An error occurred during DoWork.
            zaldetiaMsgBox.Show("system_working_save_error" & e.Error.Message.ToString, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            m_blnSaved = CBool(e.Result)
        End If

    End Sub
    ''' <summary>
    ''' Saves the two exempt-day counts with m_dt. If GetUseToday returns False, it then posts the
    ''' statement and recalculates the breakdown. The first False stops the sequence and returns
    ''' False. CType rounds the parsed counts to even, so 2.5 becomes 2 and 3.5 becomes 4.
    ''' </summary>
    Private Function RunSaveData() As Boolean
        If m_TaxManager.SaveTaxSettings(CType(Val(txtOccTaxExemptDays.Text), Integer), CType(Val(txtOccTaxPerDayExemptDays.Text), Integer), m_dt) Then
            If Not m_TaxManager.GetUseToday() Then
                If Not m_TaxManager.PostTaxStatement() Then
                    Return False
                End If
                If Not m_TaxManager.CalculateTaxBreakdown() Then
                    Return False
                End If
            End If
        Else
            Return False
        End If
        Return True
    End Function
End Class
