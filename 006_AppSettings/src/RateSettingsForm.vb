' Lets the user adjust stored rate tiers for one unit type, rate type and date range, limited to
' chosen weekdays. ClearControls resets the form and loads the lookup tables. Choosing a rate type
' derives the to-date from the from-date and decides which rate checkboxes may be used. Each
' ticked rate pairs a text value with a mode combo, which GetPercent turns into a SET clause.
' SaveRateTier runs one UPDATE per ticked rate inside a single transaction, may refresh a rate
' cache, and runs a trigger command before committing. The _rateTier flag is raised during resets
' so the change handlers ignore values the code assigns itself.
Imports App.Core
Imports ComponentFactory.Krypton.Toolkit

Public Class RateSettingsForm
    ''' <summary>
    ''' True only while ClearControls runs. The rate-type, from-date and mode-combo handlers return
    ''' at once while it is set, so resets neither recalculate dates nor record a mode.
    ''' </summary>
    Private _rateTier As Boolean
    ''' <summary>
    ''' Rate types loaded by FillRateType and keyed on RateTypeCode, so ProcessRateType can find the
    ''' selected row with Rows.Find.
    ''' </summary>
    Private _dt As DataTable
    ''' <summary>
    ''' From-date as of the last change, used to measure the span to the to-date before the new
    ''' from-date replaces it.
    ''' </summary>
    Private _prevFromDate As Date
    ''' <summary>
    ''' First non-zero mode chosen on any rate combo since the last reset, where 0 means none has
    ''' been chosen yet. SetComboBox copies it to a combo when its rate is ticked.
    ''' </summary>
    Private _prevIndex As Integer
    ''' <summary>
    ''' Set when an UPDATE in the current save fails, after which later updates are skipped and the
    ''' transaction is rolled back. Only ClearControls resets it.
    ''' </summary>
    Private _isErr As Boolean
    ''' <summary>
    ''' Runs the save commands; it is created afresh at the end of each ClearControls call.
    ''' </summary>
    Private _inst As DailyReportBuilder
    ''' <summary>
    ''' Transaction opened by SaveRateTier and passed to every command it runs, including those run
    ''' through UpdateRates.
    ''' </summary>
    Private _tran As SqlClient.SqlTransaction

    Public Sub New()
        Me.InitializeComponent()
    End Sub

#Region "Control Value Changers"
    ''' <summary>
    ''' Returns the form to its starting state: rates and days unticked, values zero, mode combos
    ''' refilled and disabled, both dates at the global start date, then rate types and units
    ''' reloaded. Dates are set before FillRateType because it calls ProcessRateType, which derives
    ''' the to-date from the from-date.
    ''' </summary>
    Private Sub ClearControls()
        Try

            Dim blnValue As Boolean = False
            ' Raised for the whole reset and lowered in Finally even if a step throws, so handlers
            ' stay quiet only for the length of this call.
            _rateTier = True
            _isErr = False
            ' The placeholder is replaced on the first call. Afterwards the label no longer
            ' contains it, so later calls leave the text unchanged.
            lblUnitType.Text = Replace(lblUnitType.Text, "{Unit}", GlobalState.PropertyUnitText, 1, -1, CompareMethod.Binary)
            lblRateType.Text = Replace(lblRateType.Text, "{RateType}", GlobalState.UnitTypeText, 1, -1, CompareMethod.Binary)
            chkRate.Checked = False
            chkAdultRate.Checked = False
            chkChildRate.Checked = False
            chkTeenRate.Checked = False
            chkPetRate.Checked = False
            chkInfantRate.Checked = False
            ' btnAll reads Checked while not every day is selected. The day handler and
            ' SaveRateTier treat Unchecked as all seven days.
            btnAll.Checked = ButtonCheckState.Checked
            chkMonDay.Checked = blnValue
            chkTuesDay.Checked = blnValue
            chkWednesday.Checked = blnValue
            chkThrusday.Checked = blnValue
            chkFriday.Checked = blnValue
            chkSaturday.Checked = blnValue
            chkSunday.Checked = blnValue
            txtBaseRate.Text = Format(0, GlobalState.DecimalFormat)
            txtAdultRate.Text = Format(0, GlobalState.DecimalFormat)
            txtChildRate.Text = Format(0, GlobalState.DecimalFormat)
            txtTeenRate.Text = Format(0, GlobalState.DecimalFormat)
            txtPetRate.Text = Format(0, GlobalState.DecimalFormat)
            txtInfantRate.Text = Format(0, GlobalState.DecimalFormat)
            ' Forgets the mode remembered from the previous edit, so the next non-zero combo
            ' choice is recorded afresh.
            _prevIndex = 0

            Me.FillComboBox(cboBaseRate_Perce)
            Me.FillComboBox(cboAdultRate)
            Me.FillComboBox(cboChildRate)
            Me.FillComboBox(cboPetRate)
            Me.FillComboBox(cboTeenRate)
            Me.FillComboBox(cboInfantRate)

            With dtpFromDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = GlobalState.DateFormat
                .MinDate = GlobalState.StartDate
                .Value = GlobalState.StartDate
            End With

            With dtpToDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = GlobalState.DateFormat
                .MinDate = GlobalState.StartDate
                .Value = GlobalState.StartDate
            End With
            ' Matches the from-date just set, so the first user change measures the span from this
            ' value.
            _prevFromDate = GlobalState.StartDate
            FillRateType()
            FillUnits()
            SetDaysColors()
            _inst = New DailyReportBuilder()
        Catch exErr As Exception
            GlobalState.LogError("ClearControls: " + exErr.Source, exErr.Message, "")
        Finally
            _rateTier = False
        End Try
    End Sub
    ''' <summary>
    ''' Colours a weekday checkbox label red when its position in GlobalState.HighlightedDays holds
    ''' "1", with position 0 for Sunday through 6 for Saturday. This method only sets red and does
    ''' not reset the other days.
    ''' </summary>
    Private Sub SetDaysColors()
        Try
            If CStr(GlobalState.HighlightedDays(0)) = "1" Then chkSunday.StateNormal.ShortText.Color1 = Color.Red
            If CStr(GlobalState.HighlightedDays(1)) = "1" Then chkMonDay.StateNormal.ShortText.Color1 = Color.Red
            If CStr(GlobalState.HighlightedDays(2)) = "1" Then chkTuesDay.StateNormal.ShortText.Color1 = Color.Red
            If CStr(GlobalState.HighlightedDays(3)) = "1" Then chkWednesday.StateNormal.ShortText.Color1 = Color.Red
            If CStr(GlobalState.HighlightedDays(4)) = "1" Then chkThrusday.StateNormal.ShortText.Color1 = Color.Red
            If CStr(GlobalState.HighlightedDays(5)) = "1" Then chkFriday.StateNormal.ShortText.Color1 = Color.Red
            If CStr(GlobalState.HighlightedDays(6)) = "1" Then chkSaturday.StateNormal.ShortText.Color1 = Color.Red

        Catch exErr As Exception
            GlobalState.LogError("SetDaysColors: " + exErr.Source, exErr.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Loads rate units into cboUnitType through DataAccess.BindDataGridView and selects the first
    ''' one, so SaveRateTier has a unit value to send.
    ''' </summary>
    Private Sub FillUnits()
        Dim daAdapter As SqlClient.SqlDataAdapter = Nothing
        Dim dtTable As DataTable = Nothing
        Dim sSQL As String = ""
        Try
            sSQL = "SELECT RateUnitCode,RateUnitDesc FROM LuRateUnit ORDER BY RateUnitCode"
            DataAccess.BindDataGridView(sSQL, cboUnitType, False, False)
            ' An empty lookup leaves no unit selected.
            If cboUnitType.Items.Count <> 0 Then
                cboUnitType.SelectedIndex = 0
            End If
        Catch exErr As Exception
            GlobalState.LogError("FillUnits: " + exErr.Source, exErr.Message, "")
        Finally
            dtTable = Nothing
            daAdapter = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Loads rate types into cboRateType and the _dt table behind it. The primary key on
    ''' RateTypeCode is set after binding; ProcessRateType needs it for Rows.Find. This runs only
    ''' inside ClearControls, where _rateTier makes the selection handler ignore the change, so
    ''' ProcessRateType is called directly here.
    ''' </summary>
    Private Sub FillRateType()
        Dim daAdapter As SqlClient.SqlDataAdapter = Nothing
        Dim dcKeys(0) As DataColumn
        Dim sSQL As String = ""
        Try
            sSQL = "SELECT RateTypeCode,RateTypeDesc FROM LuRateType ORDER BY RateTypeCode"
            daAdapter = New SqlClient.SqlDataAdapter(sSQL, GlobalState.DatabaseConnection)
            _dt = New DataTable
            daAdapter.Fill(_dt)
            With cboRateType
                .DataSource = _dt
                .DisplayMember = "RateTypeDesc"
                .ValueMember = "RateTypeCode"
            End With
            dcKeys(0) = _dt.Columns("RateTypeCode")
            _dt.PrimaryKey = dcKeys
            If cboRateType.Items.Count <> 0 Then
                cboRateType.SelectedIndex = 0
                ProcessRateType()
            End If
        Catch exErr As Exception
            GlobalState.LogError("FillRateType: " + exErr.Source, exErr.Message, "")
        Finally
            daAdapter = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Looks up the selected rate type, derives the to-date from the from-date, and then adjusts
    ''' which rate checkboxes are allowed. Nothing changes when the code is not found in _dt.
    ''' </summary>
    Private Sub ProcessRateType()
        Dim sType As DataRow = Nothing
        Try
            Dim sRateCode As Integer
            ' The selected value is converted to an integer so it matches the RateTypeCode key
            ' used by Rows.Find.
            sRateCode = CInt(cboRateType.SelectedValue)
            sType = _dt.Rows.Find(sRateCode)
            If Not IsNothing(sType) Then
                Select Case sType.Item("RateTypeCode")
                    Case -1 'Single
                        dtpToDate.Value = dtpFromDate.Value
                    Case -2 'Weekly
                        ' From-date plus 6 gives a seven-day span counting both ends.
                        dtpToDate.Value = dtpFromDate.Value.AddDays(6)
                    Case -3 'Monthly
                        ' Adds a month and steps back a day: a from-date on the 15th ends on the
                        ' 14th of the next month.
                        dtpToDate.Value = dtpFromDate.Value.AddMonths(1).AddDays(-1)
                    Case -4 'Annualy
                        ' One year on, less a day, so the span covers a full year counting both
                        ' ends.
                        dtpToDate.Value = dtpFromDate.Value.AddYears(1).AddDays(-1)
                    Case Else
                        ' Other types take their length from NumberOfDays. For example, 10 gives
                        ' the from-date plus 10, or plus 9 when DaysCounterBack is positive.
                        dtpToDate.Value = dtpFromDate.Value.AddDays(Val(sType.Item("NumberOfDays")))
                        If Val(sType.Item("DaysCounterBack")) > 0 Then
                            dtpToDate.Value = dtpToDate.Value.AddDays(-1)
                        End If
                End Select
                SetControlToRateType(sType)
            End If
        Catch exErr As Exception
            GlobalState.LogError("ProcessRateType: " + exErr.Source, exErr.Message, "")
        Finally
            sType = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Enables every rate checkbox, then disables and unticks each rate whose column in the
    ''' rate-type row is positive, so that rate cannot be edited for this type. The mode combos are
    ''' not touched here.
    ''' </summary>
    Private Sub SetControlToRateType(ByVal sType As DataRow)
        Try
            chkRate.Enabled = True
            chkAdultRate.Enabled = True
            chkChildRate.Enabled = True
            chkTeenRate.Enabled = True
            chkInfantRate.Enabled = True
            chkPetRate.Enabled = True

            If Val(sType.Item("BaseRate")) > 0 Then
                chkRate.Enabled = False
                chkRate.Checked = False
            End If
            If Val(sType.Item("AdultRate")) > 0 Then
                chkAdultRate.Enabled = False
                chkAdultRate.Checked = False
            End If
            If Val(sType.Item("ChildRate")) > 0 Then
                chkChildRate.Enabled = False
                chkChildRate.Checked = False
            End If
            If Val(sType.Item("InfantRate")) > 0 Then
                chkInfantRate.Enabled = False
                chkInfantRate.Checked = False
            End If
            If Val(sType.Item("TeenRate")) > 0 Then
                chkTeenRate.Enabled = False
                chkTeenRate.Checked = False
            End If
            If Val(sType.Item("PetRate")) > 0 Then
                chkPetRate.Enabled = False
                chkPetRate.Checked = False
            End If
            ' Text boxes follow the tick state, so a rate unticked above also ends up with a
            ' disabled text box.
            txtAdultRate.Enabled = chkAdultRate.Checked
            txtChildRate.Enabled = chkChildRate.Checked
            txtTeenRate.Enabled = chkTeenRate.Checked
            txtPetRate.Enabled = chkPetRate.Checked
            txtBaseRate.Enabled = chkRate.Checked
            txtInfantRate.Enabled = chkInfantRate.Checked
        Catch exErr As Exception
            GlobalState.LogError("SetControlToRateType: " + exErr.Source, exErr.Message, "")
        End Try
    End Sub
#End Region
#Region "Functional Layer"
    ''' <summary>
    ''' Saves the ticked rates in one transaction. Date, unit and rate-type parameters go in first.
    ''' Each ticked rate then adds its own parameter, gets a SET clause from GetPercent and runs
    ''' through UpdateRates, so later updates also carry the earlier rate parameters. The result
    ''' message is shown before the commit or rollback.
    ''' </summary>
    Private Sub SaveRateTier()
        Dim dicParamterValue As Dictionary(Of String, String) = Nothing
        Dim sFieldName As String = ""
        Dim sCode As String = ""
        Dim sDays As String = ""
        Try
            dicParamterValue = New Dictionary(Of String, String)
            dicParamterValue.Clear()
            ' Dates are sent as text that RegionalFormats.FormatDisplayDate builds from the date
            ' part only.
            dicParamterValue.Add("@StartDate2", RegionalFormats.FormatDisplayDate(CStr(dtpFromDate.Value.Date), False))
            dicParamterValue.Add("@EndDate2", RegionalFormats.FormatDisplayDate(CStr(dtpToDate.Value.Date), False))
            sDays = ""
            ' With btnAll Unchecked every day is selected and no day filter is built. Otherwise
            ' each ticked day is added in order; Sunday and Friday give "Sunday OR Friday".
            If btnAll.Checked <> ButtonCheckState.Unchecked Then
                If chkSunday.Checked Then CreateDaysString(sDays, "Sunday")
                If chkMonDay.Checked Then CreateDaysString(sDays, "Monday")
                If chkTuesDay.Checked Then CreateDaysString(sDays, "Tuesday")
                If chkWednesday.Checked Then CreateDaysString(sDays, "Wednesday")
                If chkThrusday.Checked Then CreateDaysString(sDays, "Thursday")
                If chkFriday.Checked Then CreateDaysString(sDays, "Friday")
                If chkSaturday.Checked Then CreateDaysString(sDays, "Saturday")
            End If
            dicParamterValue.Add("@UnitType", cboUnitType.SelectedValue)
            dicParamterValue.Add("@RateCode", cboRateType.SelectedValue)
            ' Begun after the shared parameters are gathered; every command below runs in this
            ' transaction.
            _tran = GlobalState.DatabaseConnection.BeginTransaction
            If chkRate.Checked Then
                dicParamterValue.Add("@BaseRate", Val(txtBaseRate.Text))
                GetPercent(sCode, "BaseRate", cboBaseRate_Perce)
                Me.UpdateRates(sCode, dicParamterValue, sDays)
            End If
            If chkAdultRate.Checked Then
                dicParamterValue.Add("@AdultRate", Val(txtAdultRate.Text))
                GetPercent(sCode, "AdultRate", cboAdultRate)
                Me.UpdateRates(sCode, dicParamterValue, sDays)
            End If
            If chkChildRate.Checked Then
                dicParamterValue.Add("@ChildRate", Val(txtChildRate.Text))
                GetPercent(sCode, "ChildRate", cboChildRate)
                Me.UpdateRates(sCode, dicParamterValue, sDays)
            End If
            If chkTeenRate.Checked Then
                dicParamterValue.Add("@TeenRate", Val(txtTeenRate.Text))
                GetPercent(sCode, "TeenRate", cboTeenRate)
                Me.UpdateRates(sCode, dicParamterValue, sDays)
            End If
            If chkInfantRate.Checked Then
                dicParamterValue.Add("@InfantRate", Val(txtInfantRate.Text))
                GetPercent(sCode, "InfantRate", cboInfantRate)
                Me.UpdateRates(sCode, dicParamterValue, sDays)
            End If
            If chkPetRate.Checked Then
                dicParamterValue.Add("@PetRate", Val(txtPetRate.Text))
                GetPercent(sCode, "PetRate", cboPetRate)
                Me.UpdateRates(sCode, dicParamterValue, sDays)
            End If
            If Not _isErr Then
                ' Only rate type value 1 refreshes the rate cache. The dictionary is cleared and
                ' refilled with the cache command's own parameters.
                If cboRateType.SelectedValue = 1 Then
                    sFieldName = "cmRateCache"
                    dicParamterValue.Clear()
                    If sDays <> "" AndAlso sDays <> "" Then sFieldName = sFieldName & " AND (" & sDays & ")"
                    dicParamterValue.Add("@StartDate", RegionalFormats.FormatDisplayDate(CStr(dtpFromDate.Value.Date), False))
                    dicParamterValue.Add("@EndDate", RegionalFormats.FormatDisplayDate(CStr(dtpToDate.Value.Date), False))
                    dicParamterValue.Add("@RATEUNITCODE", cboUnitType.SelectedValue)
                    If _inst.ExecuteCommand(sFieldName, dicParamterValue, _tran) Then
                        zaldetiaMsgBox.Show("The rate cache has been updated.", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        zaldetiaMsgBox.Show("The rate cache could not be updated.", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Else
                    zaldetiaMsgBox.Show("The rates have been saved.", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                zaldetiaMsgBox.Show("The rates could not be saved.", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            ' The trigger command receives whatever the dictionary holds at this point: the cache
            ' parameters if that branch ran, otherwise the rate parameters. Its result is not
            ' checked before the commit.
            If Not _isErr Then
                sFieldName = "cmRateTierTrigger"
                _inst.ExecuteCommand(sFieldName, dicParamterValue, _tran)
                _tran.Commit()
            Else
                _tran.Rollback()
            End If
        Catch exErr As Exception
            ' An exception in any step above undoes all updates made so far in this save.
            _tran.Rollback()
            GlobalState.LogError("SaveRateTier: " + exErr.Source, exErr.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Joins day names with " OR "; Sunday then Monday gives "Sunday OR Monday".
    ''' </summary>
    Private Sub CreateDaysString(ByRef sFields As String, ByVal sNewValue As String)
        ' The caller's string is updated in place, so repeated calls from SaveRateTier build one
        ' expression in day order, Sunday to Saturday.
        Try
            If sFields <> "" Then
                sFields = sFields & " OR " & sNewValue
            Else
                sFields = sNewValue
            End If
        Catch exErr As Exception

        End Try
    End Sub
    Private Sub GetPercent(ByRef sDiffColumn As String, ByVal sFieldName As String, ByVal cboItem As ComponentFactory.Krypton.Toolkit.KryptonComboBox)
        Try
            sDiffColumn = ""
            Select Case cboItem.SelectedIndex
                Case 1
                    sDiffColumn = sFieldName & " = " & sFieldName & " + @" & sFieldName
                Case 0
                    sDiffColumn = sFieldName & " = " & sFieldName & " - @" & sFieldName
                Case 2
                    sDiffColumn = sFieldName & " = " & sFieldName & " - (@" & sFieldName & ")"
                Case 3
                    sDiffColumn = sFieldName & " = " & sFieldName & " + (@" & sFieldName & ")"
                Case 4
                    sDiffColumn = sFieldName & " = @" & sFieldName
            End Select
        Catch exErr As Exception
            GlobalState.LogError("GetPercent: " + exErr.Source, exErr.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Runs one UPDATE on RateTier for the given SET clause, limited to the date range, unit and
    ''' rate type, plus the day expression when one was built. It does nothing once _isErr is set or
    ''' when the clause is empty. A failed command sets _isErr so SaveRateTier rolls back.
    ''' </summary>
    Private Sub UpdateRates(ByVal sCode As String, ByVal dicParamterValue As Dictionary(Of String, String), ByVal sDays As String)
        Dim sFieldName As String = ""
        Try
            If _isErr Or sCode = "" Then
                Exit Sub
            End If
            sFieldName = "UPDATE RateTier SET " & sCode & " WHERE RateDate BETWEEN @StartDate2 AND @EndDate2 AND RateUnitCode = @UnitType AND RateTypeCode = @RateCode"
            ' Day names are appended to the WHERE clause as written, so they form part of the SQL
            ' condition; "Sunday OR Monday" adds " AND (Sunday OR Monday)".
            If sDays <> "" Then sFieldName = sFieldName & " AND (" & sDays & ")"
            If _inst.ExecuteCommand(sFieldName, dicParamterValue, _tran) Then
            Else
                _isErr = True
            End If
        Catch exErr As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Checks the form before saving and stops at the first problem, showing a message and, for
    ''' rate problems, focusing the field concerned. At least one day and one rate must be ticked. A
    ''' ticked rate in mode 3 may not exceed 100, and the infant rate is also capped in mode 0. Any
    ''' exception returns False.
    ''' </summary>
    Private Function ValidateMe() As Boolean
        Try
            ' Days are checked directly from the checkboxes, not through btnAll.
            If (Not chkMonDay.Checked And Not chkTuesDay.Checked And Not chkWednesday.Checked And Not chkThrusday.Checked And Not chkFriday.Checked And Not chkSaturday.Checked And Not chkSunday.Checked) Then
                zaldetiaMsgBox.Show("Please select at least one day.", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            ElseIf (Not chkRate.Checked And Not chkAdultRate.Checked And Not chkChildRate.Checked And Not chkTeenRate.Checked And Not chkPetRate.Checked And Not chkInfantRate.Checked) Then
                zaldetiaMsgBox.Show("Please select at least one rate.", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                chkRate.Focus()
                Return False
            ElseIf (chkRate.Checked And cboBaseRate_Perce.SelectedIndex = 3 And Val(txtBaseRate.Text) > 100) Then
                zaldetiaMsgBox.Show("The value cannot be greater than 100.", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtBaseRate.Focus()
                Return False
            ElseIf (chkAdultRate.Checked And cboAdultRate.SelectedIndex = 3 And Val(txtAdultRate.Text) > 100) Then
                zaldetiaMsgBox.Show("The value cannot be greater than 100.", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtAdultRate.Focus()
                Return False
            ElseIf (chkChildRate.Checked And cboChildRate.SelectedIndex = 3 And Val(txtChildRate.Text) > 100) Then
                zaldetiaMsgBox.Show("The value cannot be greater than 100.", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtChildRate.Focus()
                Return False
            ElseIf (chkTeenRate.Checked And cboTeenRate.SelectedIndex = 3 And Val(txtTeenRate.Text) > 100) Then
                zaldetiaMsgBox.Show("The value cannot be greater than 100.", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtTeenRate.Focus()
                Return False
            ElseIf (chkPetRate.Checked And cboPetRate.SelectedIndex = 3 And Val(txtPetRate.Text) > 100) Then
                zaldetiaMsgBox.Show("The value cannot be greater than 100.", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtPetRate.Focus()
                Return False
            ElseIf (chkInfantRate.Checked And (cboInfantRate.SelectedIndex = 3 Or cboInfantRate.SelectedIndex = 0) And Val(txtInfantRate.Text) > 100) Then
                zaldetiaMsgBox.Show("The value cannot be greater than 100.", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtInfantRate.Focus()
                Return False
            Else
                Return True
            End If
        Catch exErr As Exception
            GlobalState.LogError("ValidateMe: " + exErr.Source, exErr.Message, "")
            Return False
        End Try
    End Function
#End Region
#Region "Control Layer"
    ''' <summary>
    ''' Refills a mode combo with five choices. Their order matters because GetPercent and
    ''' ValidateMe act on the index, not the text. The combo is left at index 0 and disabled until
    ''' its rate is ticked.
    ''' </summary>
    Private Sub FillComboBox(ByRef cboCombo As ComponentFactory.Krypton.Toolkit.KryptonComboBox)
        Try
            With cboCombo
                .Items.Clear()
                .Items.Add("Lower by " & GlobalState.CurrencySymbol)
                .Items.Add("Higher by " & GlobalState.CurrencySymbol)
                .Items.Add("Difference")
                .Items.Add("Differences")
                .Items.Add("Amount " & GlobalState.CurrencySymbol)
                .SelectedIndex = 0
                .Enabled = False
            End With
        Catch exErr As Exception
            GlobalState.LogError("FillComboBox: " + exErr.Source, exErr.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' When a rate's combo is enabled and still at index 0, applies the mode remembered in
    ''' _prevIndex, so a newly ticked rate follows the first non-zero mode chosen elsewhere.
    ''' Disabled combos and ones already set are left alone.
    ''' </summary>
    Private Sub SetComboBox(ByRef cboCombo As ComponentFactory.Krypton.Toolkit.KryptonComboBox)
        Try
            If Not cboCombo.Enabled Or cboCombo.SelectedIndex <> 0 Then Exit Sub
            cboCombo.SelectedIndex = _prevIndex
        Catch exErr As Exception
            GlobalState.LogError("SetComboBox: " + exErr.Source, exErr.Message, "")
        End Try
    End Sub

#End Region
#Region "Frmae Layer"
    ''' <summary>
    ''' Shows a wait cursor while ClearControls loads the lookups, and restores the default cursor
    ''' even if loading fails.
    ''' </summary>
    Private Sub RateSettingsForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = My.Forms.FloorPlanForm.Icon
            AllowFormChrome = GlobalState.IsInitialized
            Me.Cursor = Cursors.WaitCursor
            ClearControls()
        Catch exErr As Exception
            GlobalState.LogError("RateSettingsForm_Load: " + exErr.Source, exErr.Message, "")
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Handles a click on any rate checkbox, matched by control name. The text box and mode combo
    ''' follow the tick state, then SetComboBox may apply the remembered mode.
    ''' </summary>
    Private Sub checked_changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPetRate.Click, chkInfantRate.Click, chkTeenRate.Click, chkChildRate.Click, chkAdultRate.Click, chkRate.Click
        Try
            Select Case sender.Name
                Case "chkAdultRate"
                    txtAdultRate.Enabled = chkAdultRate.Checked
                    cboAdultRate.Enabled = chkAdultRate.Checked
                    SetComboBox(cboAdultRate)
                Case "chkChildRate"
                    txtChildRate.Enabled = chkChildRate.Checked
                    cboChildRate.Enabled = chkChildRate.Checked
                    SetComboBox(cboChildRate)
                Case "chkTeenRate"
                    txtTeenRate.Enabled = chkTeenRate.Checked
                    cboTeenRate.Enabled = chkTeenRate.Checked
                    SetComboBox(cboTeenRate)
                Case "chkPetRate"
                    txtPetRate.Enabled = chkPetRate.Checked
                    cboPetRate.Enabled = chkPetRate.Checked
                    SetComboBox(cboPetRate)
                Case "chkRate"
                    txtBaseRate.Enabled = chkRate.Checked
                    cboBaseRate_Perce.Enabled = chkRate.Checked
                    SetComboBox(cboBaseRate_Perce)
                Case "chkInfantRate"
                    txtInfantRate.Enabled = chkInfantRate.Checked
                    cboInfantRate.Enabled = chkInfantRate.Checked
                    SetComboBox(cboInfantRate)

            End Select
        Catch exErr As Exception
            GlobalState.LogError("checked_changed: " + exErr.Source, exErr.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' A click on btnAll ticks all seven days when btnAll reads Unchecked, and unticks them
    ''' otherwise. A click on a day sets btnAll to Unchecked only when every day is ticked, keeping
    ''' the meaning SaveRateTier relies on.
    ''' </summary>
    Private Sub CheckChanged_Day(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTuesDay.Click, chkSaturday.Click, chkWednesday.Click, chkFriday.Click, chkSunday.Click, chkThrusday.Click, chkMonDay.Click, btnAll.Click
        Try
            If TypeOf sender Is ComponentFactory.Krypton.Toolkit.ButtonSpec Then
                Dim chk As Boolean
                chk = IIf(btnAll.Checked = ButtonCheckState.Unchecked, True, False)
                chkMonDay.Checked = chk
                chkTuesDay.Checked = chk
                chkWednesday.Checked = chk
                chkThrusday.Checked = chk
                chkFriday.Checked = chk
                chkSaturday.Checked = chk
                chkSunday.Checked = chk
            Else
                If chkMonDay.Checked And _
                    chkTuesDay.Checked And _
                    chkWednesday.Checked And _
                    chkThrusday.Checked And _
                    chkThrusday.Checked And _
                    chkFriday.Checked And _
                    chkSaturday.Checked And _
                    chkSunday.Checked Then
                    btnAll.Checked = ButtonCheckState.Unchecked
                Else
                    btnAll.Checked = ButtonCheckState.Checked
                End If
            End If
        Catch exErr As Exception
            GlobalState.LogError("CheckChanged_Day: " + exErr.Source, exErr.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Reformats the value after editing. Text that Val cannot read, such as "abc", becomes zero in
    ''' GlobalState.DecimalFormat.
    ''' </summary>
    Private Sub txt_lostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtPetRate.LostFocus, txtInfantRate.LostFocus, txtTeenRate.LostFocus, txtChildRate.LostFocus, txtAdultRate.LostFocus, txtBaseRate.LostFocus
        Dim txtBox As Object = Nothing
        Try
            If TypeOf sender Is ComponentFactory.Krypton.Toolkit.KryptonTextBox Then
                txtBox = sender
                txtBox.Text = Format(Val(txtBox.Text), GlobalState.DecimalFormat)
            End If
        Catch exErr As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Ignored during ClearControls; otherwise recomputes the to-date and the allowed rates for the
    ''' new type.
    ''' </summary>
    Private Sub cboRateType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboRateType.SelectedIndexChanged
        Try
            If _rateTier Then Exit Sub
            ProcessRateType()
        Catch exErr As Exception
            GlobalState.LogError("cboRateType_SelectedIndexChanged: " + exErr.Source, exErr.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Saves, then resets the whole form, which also clears _isErr for the next save. The reset
    ''' happens even when the save reported a failure.
    ''' </summary>
    Private Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUpdate.Click
        Try
            If Not ValidateMe() Then Exit Sub
            SaveRateTier()
            ClearControls()
        Catch exErr As Exception
            GlobalState.LogError("Button_Click: " + exErr.Source, exErr.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Keeps the span between the dates when the from-date moves. For example, a previous from-date
    ''' on the 1st with a to-date on the 7th gives a range of 6, so a new from-date on the 10th sets
    ''' the to-date to the 16th.
    ''' </summary>
    Private Sub dtpFromDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpFromDate.ValueChanged
        Dim iRange As Integer = 0
        Try
            If _rateTier Then Exit Sub
            iRange = DateDiff(DateInterval.Day, _prevFromDate, dtpToDate.Value.Date)
            _prevFromDate = dtpFromDate.Value.Date
            If iRange < 0 Then iRange = -1 * iRange
            ' MinDate is lowered first when the from-date moved earlier, because DateTimePicker
            ' rejects a Value below MinDate. It is then set to the new from-date so the to-date
            ' cannot precede it.
            If dtpToDate.MinDate > _prevFromDate Then dtpToDate.MinDate = _prevFromDate
            dtpToDate.Value = dtpFromDate.Value.AddDays(iRange)
            dtpToDate.MinDate = _prevFromDate
        Catch exErr As Exception
            GlobalState.LogError("dtpFromDate_ValueChanged: " + exErr.Source, exErr.Message, "")
        End Try
    End Sub
    Private Sub txt_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtPetRate.KeyPress, txtInfantRate.KeyPress, txtTeenRate.KeyPress, txtChildRate.KeyPress, txtAdultRate.KeyPress, txtBaseRate.KeyPress
        Try
            ' A True result from UiHelpers.IsValidKeyForObject marks the key as handled, which
            ' suppresses the typed character.
            e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, sender, True, False, False)
        Catch exErr As Exception
            GlobalState.LogError(Me.Name + ".txt_KeyPress", exErr.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Records the first non-zero mode the user picks on any rate combo after a reset. Later picks
    ''' do not replace it until ClearControls sets _prevIndex back to 0, and resets are ignored so
    ''' FillComboBox's own selection is not recorded.
    ''' </summary>
    Private Sub cbo_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboBaseRate_Perce.SelectedIndexChanged, cboTeenRate.SelectedIndexChanged, cboInfantRate.SelectedIndexChanged, cboAdultRate.SelectedIndexChanged, cboPetRate.SelectedIndexChanged, cboChildRate.SelectedIndexChanged
        Dim cboCombo As Object = Nothing
        Try
            If _rateTier Then Exit Sub
            If TypeOf sender Is ComponentFactory.Krypton.Toolkit.KryptonComboBox Then
                If _prevIndex = 0 Then
                    _prevIndex = sender.SelectedIndex
                End If
            End If
        Catch exErr As Exception
            GlobalState.LogError(Me.Name + ".cbo_SelectedIndexChanged", exErr.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Same validation and save as btnUpdate, but closes the form afterwards instead of resetting
    ''' it. It closes even when the save reported a failure.
    ''' </summary>
    Private Sub btnUpdateClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUpdateClose.Click
        Try
            If Not ValidateMe() Then Exit Sub
            SaveRateTier()
            Me.Close()
        Catch exErr As Exception
            GlobalState.LogError(Me.Name + ".btnUpdateClose_Click", exErr.Message, "")
        End Try
    End Sub
#End Region

End Class
