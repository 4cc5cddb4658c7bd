' Edits one rate record by id in a modal dialog and saves it on a background worker. ShowEditor
' stores the id and opens the form. Load creates mRecord, fills the combos, resets the controls,
' and for an id above 0 copies the stored record into them. Each control's Tag keeps the value it
' had after loading; IsDirty compares against these, and FormClosing uses that to offer a save.
' Saving runs ValidateForm, copies the controls into mRecord, then calls SaveRecord on bkWorker
' while a modal wait dialog blocks, and the completion handler reports the result through mSaved.
' The mLoaded flag keeps the checkbox and combo handlers quiet while Load sets controls in code.
Option Explicit On
Imports ComponentFactory.Krypton.Toolkit
Imports System.ComponentModel
Imports zaldetiaMessageBox
Imports App.Localization
Partial Public Class RateEditForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Created in Load with the current id and shared by LoadRate, ValidateForm and SaveRate, and
    ''' by bkWorker_DoWork on the worker thread.
    ''' </summary>
    Private mRecord As LicenseRecord
    ''' <summary>
    ''' Set by ShowEditor before the form loads. 0 is a new record. 1 locks the Active box and the
    ''' six rate boxes. 2 to 12 have fixed day settings and read-only alias and name.
    ''' </summary>
    Private mRateId As Integer
    ''' <summary>
    ''' False while Load is running, so the CheckedChanged and SelectedIndexChanged handlers ignore
    ''' the values that Load and ClearForm set in code. Load sets it to True as its last step.
    ''' </summary>
    Private mLoaded As Boolean
    ''' <summary>
    ''' Active state as loaded. ValidateForm runs its deactivation checks only when this is True and
    ''' the box is now unchecked.
    ''' </summary>
    Private mWasActive As Boolean = False
    ''' <summary>
    ''' Written by bkWorker_RunWorkerCompleted on the UI thread and read by SaveRate after the wait
    ''' dialog closes.
    ''' </summary>
    Private mSaved As Boolean
    ''' <summary>
    ''' Keys 0 to 5 map to the base, adult, teen, child, infant and pet adjustment combos. Values
    ''' are 1-based, so a stored 3 means combo index 2.
    ''' </summary>
    Private mLimits As Dictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)

    ''' <summary>
    ''' The id must be set before ShowDialog, because the Load handler reads it to build the record
    ''' and to pick between the new and edit branches.
    ''' </summary>
    Public Sub ShowEditor(ByVal id As Integer)
        mRateId = id
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Returns False only when an exception occurs, which makes Load close the form. If LoadRecord
    ''' itself returns False, the controls keep the defaults from ClearForm and the result is still
    ''' True.
    ''' </summary>
    Private Function LoadRate() As Boolean
        Try
            With mRecord
                If .LoadRecord() Then
                    txtAlias.Text = .OwnerName
                    txtName.Text = .OwnerCode
                    txtDescription.Text = .OwnerRegion
                    chkActive.Checked = .Status <> 0
                    mWasActive = chkActive.Checked
                    txtDays.Text = ""
                    ' Ids 2 to 12 have no day option: the combo is cleared and disabled, and
                    ' SaveRate always writes -1 for them.
                    If mRateId > 1 And mRateId < 13 Then
                        cboDays.SelectedIndex = -1
                        cboDays.Enabled = False
                        txtDays.Visible = False
                    ' A positive Quantity is a custom day count. It selects the fifth entry (index
                    ' 4) and shows that count in txtDays.
                    ElseIf .Quantity > 0 Then
                        cboDays.SelectedIndex = 4
                        txtDays.Text = CStr(.Quantity)
                        txtDays.Visible = True
                    Else
                        ' A zero or negative Quantity encodes a combo index as -(index+1).
                        ' Example: Quantity -2 gives -1*-2-1 = 1, the second entry, and SaveRate
                        ' writes -(1+1) = -2 back, so the value survives a round trip.
                        cboDays.SelectedIndex = -1 * .Quantity - 1
                        txtDays.Visible = False
                    End If
                    txtAdultRate.Text = Format(.BaseFee, GlobalState.DecimalFormat)
                    txtChildRate.Text = Format(.MonthlyFee, GlobalState.DecimalFormat)
                    txtDefaultRate.Text = Format(.SetupFee, GlobalState.DecimalFormat)
                    txtInfantRate.Text = Format(.Discount, GlobalState.DecimalFormat)
                    txtPetRate.Text = Format(.Tax, GlobalState.DecimalFormat)
                    txtTeenRate.Text = Format(.YearlyFee, GlobalState.DecimalFormat)
                    ' Each rate checkbox is set from whether its formatted amount is above 0. If
                    ' CDbl cannot parse the formatted text, it raises an exception, and the Catch
                    ' turns that into a False result.
                    chkAdultRate.Checked = IIf(CDbl(txtAdultRate.Text) > 0, True, False)
                    chkChildRate.Checked = IIf(CDbl(txtChildRate.Text) > 0, True, False)
                    chkDefaultRate.Checked = IIf(CDbl(txtDefaultRate.Text) > 0, True, False)
                    chkInfantRate.Checked = IIf(CDbl(txtInfantRate.Text) > 0, True, False)
                    chkPetRate.Checked = IIf(CDbl(txtPetRate.Text) > 0, True, False)
                    chkTeenRate.Checked = IIf(CDbl(txtTeenRate.Text) > 0, True, False)
                    ' For id 1 the six boxes keep the state just derived, and the user cannot
                    ' change them.
                    If mRateId = 1 Then
                        chkAdultRate.Enabled = False
                        chkChildRate.Enabled = False
                        chkDefaultRate.Enabled = False
                        chkInfantRate.Enabled = False
                        chkPetRate.Enabled = False
                        chkTeenRate.Enabled = False
                    End If
                    ' Each text box and its adjustment combo are enabled only while the matching
                    ' checkbox is ticked, the same rule the CheckedChanged handlers apply later.
                    txtAdultRate.Enabled = IIf(chkAdultRate.Checked, True, False)
                    txtChildRate.Enabled = IIf(chkChildRate.Checked, True, False)
                    txtDefaultRate.Enabled = IIf(chkDefaultRate.Checked, True, False)
                    txtInfantRate.Enabled = IIf(chkInfantRate.Checked, True, False)
                    txtPetRate.Enabled = IIf(chkPetRate.Checked, True, False)
                    txtTeenRate.Enabled = IIf(chkTeenRate.Checked, True, False)
                    cboBase.Enabled = txtDefaultRate.Enabled
                    cboAdult.Enabled = txtAdultRate.Enabled
                    cboTeen.Enabled = txtTeenRate.Enabled
                    cboChild.Enabled = txtChildRate.Enabled
                    cboInfant.Enabled = txtInfantRate.Enabled
                    PetComboBox.Enabled = txtPetRate.Enabled
                    mLimits = New Dictionary(Of Integer, Integer)
                    mLimits = .Limits
                    ' Stored limits are 1-based and combo indexes 0-based. A stored 1 selects the
                    ' first entry. Keys 0 to 5 must all be present; a missing key throws, and
                    ' LoadRate returns False.
                    cboBase.SelectedIndex = mLimits(0) - 1
                    cboAdult.SelectedIndex = mLimits(1) - 1
                    cboTeen.SelectedIndex = mLimits(2) - 1
                    cboChild.SelectedIndex = mLimits(3) - 1
                    cboInfant.SelectedIndex = mLimits(4) - 1
                    PetComboBox.SelectedIndex = mLimits(5) - 1
                End If
            End With
            ' The snapshot is taken after filling, so the loaded values themselves do not count as
            ' edits.
            StoreOriginalValues()
            Return True
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Enables the day combo and day count together when the record reports IsValid, and disables
    ''' both otherwise.
    ''' </summary>
    Private Sub SetDaysEnabled()
        Try
            With mRecord
                If .IsValid() Then
                    cboDays.Enabled = True
                    txtDays.Enabled = True
                Else
                    cboDays.Enabled = False
                    txtDays.Enabled = False
                End If
            End With
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Resets every control to the defaults for a new entry. Load calls it before LoadRate, and
    ''' btnSave calls it after a successful save to start the next entry.
    ''' </summary>
    Private Sub ClearForm()
        Dim sql As String
        Try
            txtAlias.MaxLength = 5
            txtName.MaxLength = 50
            txtDescription.MaxLength = 512
            txtAlias.Text = ""
            txtName.Text = ""
            txtDescription.Text = ""
            chkActive.CheckState = CheckState.Checked
            txtDays.Text = ""
            ' txtDays is hidden directly because, while mLoaded is False, the combo's
            ' SelectedIndexChanged handler does nothing.
            txtDays.Visible = False
            cboDays.SelectedIndex = 0
            sql = ""
            ' Three lookups are built around the current id. The first one that returns rows
            ' disables the day combo, and the rest are skipped. If none return rows, the combo
            ' keeps its current enabled state.
            sql = ProcessMemoryHelper.ResolveName(55732) & CStr(mRateId) & ProcessMemoryHelper.ResolveName(55736)
            If DataAccess.HasRows(sql) Then
                cboDays.Enabled = False
            Else
                sql = ProcessMemoryHelper.ResolveName(55740) & CStr(mRateId) & ProcessMemoryHelper.ResolveName(55744)
                If DataAccess.HasRows(sql) Then
                    cboDays.Enabled = False
                Else
                    sql = ProcessMemoryHelper.ResolveName(55748) & CStr(mRateId) & ProcessMemoryHelper.ResolveName(55752)
                    If DataAccess.HasRows(sql) Then
                        cboDays.Enabled = False
                    End If
                End If
            End If
            chkAdultRate.Checked = False
            chkChildRate.Checked = False
            chkDefaultRate.Checked = False
            chkInfantRate.Checked = False
            chkPetRate.Checked = False
            chkTeenRate.Checked = False
            txtAdultRate.Text = GlobalState.DecimalFormat
            txtChildRate.Text = GlobalState.DecimalFormat
            txtDefaultRate.Text = GlobalState.DecimalFormat
            txtInfantRate.Text = GlobalState.DecimalFormat
            txtPetRate.Text = GlobalState.DecimalFormat
            txtTeenRate.Text = GlobalState.DecimalFormat
            ' The texts were just reset, so Val gives 0 here, unless DecimalFormat itself parses as
            ' positive.
            txtAdultRate.Enabled = IIf(Val(txtAdultRate.Text) > 0, True, False)
            txtChildRate.Enabled = IIf(Val(txtChildRate.Text) > 0, True, False)
            txtDefaultRate.Enabled = IIf(Val(txtDefaultRate.Text) > 0, True, False)
            txtInfantRate.Enabled = IIf(Val(txtInfantRate.Text) > 0, True, False)
            txtPetRate.Enabled = IIf(Val(txtPetRate.Text) > 0, True, False)
            txtTeenRate.Enabled = IIf(Val(txtTeenRate.Text) > 0, True, False)
            ' Each of the six adjustment combos is cleared and refilled with the same five
            ' entries, so repeated calls after btnSave do not duplicate items.
            FillAdjustmentCombo(cboBase)
            FillAdjustmentCombo(cboAdult)
            FillAdjustmentCombo(cboTeen)
            FillAdjustmentCombo(cboChild)
            FillAdjustmentCombo(cboInfant)
            FillAdjustmentCombo(PetComboBox)
            ' Ids 2 to 12 get a read-only alias and name.
            If mRateId >= 2 And mRateId <= 12 Then
                txtAlias.ReadOnly = True
                txtName.ReadOnly = True
            End If
            ' Only id 1 locks the Active box; every other id, 0 included, can toggle it.
            If mRateId = 1 Then
                chkActive.Enabled = False
            Else
                chkActive.Enabled = True
            End If
            ' The sync box is shown and ticked by default only under a CRS licence. SaveRate
            ' copies its state into AutoRenew.
            If GlobalState.IsCrsLicensed Then
                chkSyncCRSRate.Visible = True
                chkSyncCRSRate.Checked = True
            Else
                chkSyncCRSRate.Visible = False
            End If
            ' A new baseline is taken so the reset values count as unchanged when FormClosing asks
            ' IsDirty.
            StoreOriginalValues()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Records each control's current value in its Tag as the baseline for IsDirty. Text fields
    ''' keep strings and checkboxes keep a CheckState. The day count and rate amounts keep Val
    ''' results, so "5" and "5.00" compare as the same value 5.
    ''' </summary>
    Private Sub StoreOriginalValues()
        Try
            txtAlias.Tag = txtAlias.Text
            txtName.Tag = txtName.Text
            txtDescription.Tag = txtDescription.Text
            chkActive.Tag = chkActive.CheckState
            ' The day combo keeps its display text, so a different selection shows up as a text
            ' change.
            cboDays.Tag = cboDays.Text
            txtDays.Tag = Val(txtDays.Text)
            chkActive.Tag = chkActive.CheckState
            chkAdultRate.Tag = chkAdultRate.CheckState
            chkChildRate.Tag = chkChildRate.CheckState
            chkDefaultRate.Tag = chkDefaultRate.CheckState
            chkInfantRate.Tag = chkInfantRate.CheckState
            chkPetRate.Tag = chkPetRate.CheckState
            chkTeenRate.Tag = chkTeenRate.CheckState
            txtAdultRate.Tag = Val(txtAdultRate.Text)
            txtChildRate.Tag = Val(txtChildRate.Text)
            txtDefaultRate.Tag = Val(txtDefaultRate.Text)
            txtInfantRate.Tag = Val(txtInfantRate.Text)
            txtPetRate.Tag = Val(txtPetRate.Text)
            txtTeenRate.Tag = Val(txtTeenRate.Text)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' True when any tracked control differs from its Tag baseline. The Or chain evaluates every
    ''' comparison. If an exception occurs, it is logged and the function returns False, the default
    ''' value of its Boolean result.
    ''' </summary>
    Private Function IsDirty() As Boolean
        Try
            If txtAlias.Text <> txtAlias.Tag Or _
               txtDescription.Text <> txtDescription.Tag Or _
               txtName.Text <> txtName.Tag Or _
               cboDays.Text <> cboDays.Tag Or _
               Not (Val(txtDays.Text) = Val(txtDays.Tag)) Or _
               chkActive.CheckState <> chkActive.Tag Or _
               chkAdultRate.Tag <> chkAdultRate.CheckState Or _
               chkChildRate.Tag <> chkChildRate.CheckState Or _
               chkDefaultRate.Tag <> chkDefaultRate.CheckState Or _
               chkInfantRate.Tag <> chkInfantRate.CheckState Or _
               chkPetRate.Tag <> chkPetRate.CheckState Or _
               chkTeenRate.Tag <> chkTeenRate.CheckState Or _
               txtAdultRate.Tag <> Val(txtAdultRate.Text) Or _
               txtChildRate.Tag <> Val(txtChildRate.Text) Or _
               txtDefaultRate.Tag <> Val(txtDefaultRate.Text) Or _
               txtInfantRate.Tag <> Val(txtInfantRate.Text) Or _
               txtPetRate.Tag <> Val(txtPetRate.Text) Or _
               txtTeenRate.Tag <> Val(txtTeenRate.Text) Then
                Return True
            End If
            IsDirty = False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' Runs the checks in a fixed order and stops at the first failure with a message and False:
    ''' name required, name not the one reserved value, custom day count above 0, CRS-bound ids kept
    ''' active, text present for ticked rates, alias and name unregistered, each ticked rate above
    ''' 0, warnings confirmed, and deactivation allowed. It also writes the alias and name into
    ''' mRecord and reloads its base rates. An exception is logged and yields False.
    ''' </summary>
    Private Function ValidateForm() As Boolean
        Dim adultBase, defaultBase, childBase, infantBase, petBase, teenBase As Double
        Dim msg As String = ""
        Dim warnings As String = ""
        Dim missing As String
        Dim i As Integer
        Dim values As ValueTable
        Dim sql As String
        Try
            If Trim(txtName.Text) = "" Then
                msg = ProcessMemoryHelper.ResolveName(55756)
                zaldetiaMsgBox.Show(msg, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtName.Focus()
                Return False
            End If
            If Trim(txtName.Text) = ProcessMemoryHelper.ResolveName(55760) Then
                zaldetiaMsgBox.Show(Replace(ProcessMemoryHelper.ResolveName(55764), ProcessMemoryHelper.ResolveName(55768), GlobalState.UnitTypeText), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtName.Focus()
                Return False
            End If
            ' SelectedIndex + 1 = 5 is the fifth entry, the custom count. A blank or "0" day count
            ' gives Val 0, and the save is refused.
            If cboDays.SelectedIndex + 1 = 5 AndAlso Val(txtDays.Text) <= 0 Then
                zaldetiaMsgBox.Show(Replace(ProcessMemoryHelper.ResolveName(55772), ProcessMemoryHelper.ResolveName(55776), GlobalState.UnitTypeText), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
            ' ServerList is read as a string of one-digit flags, one per position. With a flag
            ' set, only positions 1, 7, 3 and 6 block deactivating ids 7, 8, 11 and 9
            ' respectively; other positions, 4 included, add no check. A non-digit character makes
            ' CDbl throw, which ends validation with False.
            If GlobalState.IsCrsLicensed AndAlso Not chkActive.Checked Then
                For i = 1 To Len(AppSettings.ServerList)
                    If CDbl(Mid(AppSettings.ServerList, i, 1)) = 1 Then
                        Select Case i
                            Case 1
                                If mRateId = 7 Then
                                    zaldetiaMsgBox.Show(Replace(ProcessMemoryHelper.ResolveName(55780), ProcessMemoryHelper.ResolveName(55784), GlobalState.UnitTypeText), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    Return False
                                End If
                            Case 7
                                If mRateId = 8 Then
                                    zaldetiaMsgBox.Show(Replace(ProcessMemoryHelper.ResolveName(55788), ProcessMemoryHelper.ResolveName(55792), GlobalState.UnitTypeText), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    Return False
                                End If
                            Case 3
                                If mRateId = 11 Then
                                    zaldetiaMsgBox.Show(Replace(ProcessMemoryHelper.ResolveName(55796), ProcessMemoryHelper.ResolveName(55800), GlobalState.UnitTypeText), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    Return False
                                End If
                            Case 4
                            Case 6
                                If mRateId = 9 Then
                                    zaldetiaMsgBox.Show(Replace(ProcessMemoryHelper.ResolveName(55804), ProcessMemoryHelper.ResolveName(55808), GlobalState.UnitTypeText), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    Return False
                                End If
                        End Select
                    End If
                Next
            End If
            ' Collects the labels of ticked rates whose text is empty. The first label found uses
            ' one resource id, and each later one uses a second resource id for the same field.
            missing = ""
            If chkAdultRate.Checked And txtAdultRate.Text.ToString() = "" Then
                missing = ResourceHelper.GetLocalizedString(385, ProcessMemoryHelper.ResolveName(55812))
            End If
            If chkChildRate.Checked And txtChildRate.Text.ToString() = "" Then
                missing = missing & IIf(Trim(missing) = "", ResourceHelper.GetLocalizedString(383, ProcessMemoryHelper.ResolveName(55816)), ResourceHelper.GetLocalizedString(933, ProcessMemoryHelper.ResolveName(55820)))
            End If
            If chkDefaultRate.Checked And txtDefaultRate.Text.ToString() = "" Then
                missing = missing & IIf(Trim(missing) = "", ResourceHelper.GetLocalizedString(386, ProcessMemoryHelper.ResolveName(55824)), ResourceHelper.GetLocalizedString(934, ProcessMemoryHelper.ResolveName(55828)))
            End If
            If chkInfantRate.Checked And txtInfantRate.Text.ToString() = "" Then
                missing = missing & IIf(Trim(missing) = "", ResourceHelper.GetLocalizedString(382, ProcessMemoryHelper.ResolveName(55832)), ResourceHelper.GetLocalizedString(935, ProcessMemoryHelper.ResolveName(55836)))
            End If
            If chkPetRate.Checked And txtPetRate.Text.ToString() = "" Then
                missing = missing & IIf(Trim(missing) = "", ResourceHelper.GetLocalizedString(381, ProcessMemoryHelper.ResolveName(55840)), ResourceHelper.GetLocalizedString(936, ProcessMemoryHelper.ResolveName(55844)))
            End If
            If chkTeenRate.Checked And txtTeenRate.Text.ToString() = "" Then
                missing = missing & IIf(Trim(missing) = "", ResourceHelper.GetLocalizedString(384, ProcessMemoryHelper.ResolveName(55848)), ResourceHelper.GetLocalizedString(937, ProcessMemoryHelper.ResolveName(55852)))
            End If
            If missing <> "" Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(938, ProcessMemoryHelper.ResolveName(55856)) & missing & ResourceHelper.GetLocalizedString(939, ProcessMemoryHelper.ResolveName(55860)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
            ' Alias and name go into the record before IsUnregistered so the check sees the typed
            ' values. SaveRate writes them again anyway.
            With mRecord
                .OwnerName = Trim(txtAlias.Text)
                .OwnerCode = Trim(txtName.Text)
                If Not .IsUnregistered() Then
                    zaldetiaMsgBox.Show(Replace(ProcessMemoryHelper.ResolveName(55864), ProcessMemoryHelper.ResolveName(55868), GlobalState.UnitTypeText), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
                ' LoadRates refreshes the record's fee fields. They are then read as base amounts
                ' using the same field-to-rate mapping as LoadRate and SaveRate: SetupFee is
                ' default, BaseFee adult, YearlyFee teen, MonthlyFee child, Discount infant and
                ' Tax pet.
                .LoadRates()
                defaultBase = .SetupFee
                adultBase = .BaseFee
                teenBase = .YearlyFee
                childBase = .MonthlyFee
                infantBase = .Discount
                petBase = .Tax
            End With
            ' A ticked rate must be above 0 before it is checked against its base amount. An
            ' unticked rate skips both steps.
            If chkDefaultRate.CheckState = CheckState.Checked Then
                If Val(txtDefaultRate.Text) <= 0 Then
                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(941, ProcessMemoryHelper.ResolveName(55872)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtDefaultRate.Focus()
                    Return False
                End If
                ' The combo index selects the warning rule in CheckRateWarning, and any matching
                ' label is appended to warnings.
                CheckRateWarning(cboBase.SelectedIndex, Val(txtDefaultRate.Text), defaultBase, ProcessMemoryHelper.ResolveName(55876), warnings)
            End If
            If chkAdultRate.CheckState = CheckState.Checked Then
                If Val(txtAdultRate.Text) <= 0 Then
                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(942, ProcessMemoryHelper.ResolveName(55880)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtAdultRate.Focus()
                    Return False
                End If
                CheckRateWarning(cboAdult.SelectedIndex, Val(txtAdultRate.Text), adultBase, ProcessMemoryHelper.ResolveName(55884), warnings)
            End If
            If chkTeenRate.CheckState = CheckState.Checked Then
                If Val(txtTeenRate.Text) <= 0 Then
                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(943, ProcessMemoryHelper.ResolveName(55888)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtTeenRate.Focus()
                    Return False
                End If
                CheckRateWarning(cboTeen.SelectedIndex, Val(txtTeenRate.Text), teenBase, ProcessMemoryHelper.ResolveName(55892), warnings)
            End If
            If chkChildRate.CheckState = CheckState.Checked Then
                If Val(txtChildRate.Text) <= 0 Then
                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(944, ProcessMemoryHelper.ResolveName(55896)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtChildRate.Focus()
                    Return False
                End If
                CheckRateWarning(cboChild.SelectedIndex, Val(txtChildRate.Text), childBase, ProcessMemoryHelper.ResolveName(55900), warnings)
            End If
            If chkInfantRate.CheckState = CheckState.Checked Then
                If Val(txtInfantRate.Text) <= 0 Then
                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(945, ProcessMemoryHelper.ResolveName(55904)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtInfantRate.Focus()
                    Return False
                End If
                CheckRateWarning(cboInfant.SelectedIndex, Val(txtInfantRate.Text), infantBase, ProcessMemoryHelper.ResolveName(55908), warnings)
            End If
            If chkPetRate.CheckState = CheckState.Checked Then
                If Val(txtPetRate.Text) <= 0 Then
                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(946, ProcessMemoryHelper.ResolveName(55912)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtPetRate.Focus()
                    Return False
                End If
                CheckRateWarning(PetComboBox.SelectedIndex, Val(txtPetRate.Text), petBase, ProcessMemoryHelper.ResolveName(55916), warnings)
            End If
            ' AndAlso shows the Yes/No prompt only when there are warnings. Answering No returns
            ' False; Yes goes on to the remaining checks.
            If warnings <> "" AndAlso zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(55920) & warnings & ProcessMemoryHelper.ResolveName(55924), GlobalState.MessageTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                Return False
            End If
            ' These checks apply only to an existing record that was active when loaded and is now
            ' unticked.
            If mRateId > 0 And mWasActive And Not chkActive.Checked Then
                sql = ""
                values = New ValueTable()
                ' If the setting read from a new ValueTable equals this id, deactivation is
                ' refused.
                If values.Setting(ProcessMemoryHelper.ResolveName(55928)) = mRateId Then
                    zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(55932) & GlobalState.UnitTypeText & ProcessMemoryHelper.ResolveName(55936) & GlobalState.UnitTypeText & ProcessMemoryHelper.ResolveName(55940), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
                ' Each of the three lookups takes the id and the start date in regional display
                ' form, and returns a count. A count above 0 refuses deactivation. Val of an empty
                ' result is 0, which passes.
                sql = ProcessMemoryHelper.ResolveName(55944) & CStr(mRateId) & ProcessMemoryHelper.ResolveName(55948) & RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False) & ProcessMemoryHelper.ResolveName(55952)
                If Val(DataAccess.GetStringValue(sql)) > 0 Then
                    zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(55956) & GlobalState.UnitTypeText & ProcessMemoryHelper.ResolveName(55960) & GlobalState.UnitTypeText & ProcessMemoryHelper.ResolveName(55964), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
                sql = ProcessMemoryHelper.ResolveName(55968) & CStr(mRateId) & ProcessMemoryHelper.ResolveName(55972) & RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False) & ProcessMemoryHelper.ResolveName(55976)
                If Val(DataAccess.GetStringValue(sql)) > 0 Then
                    zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(55980) & GlobalState.UnitTypeText & ProcessMemoryHelper.ResolveName(55984) & GlobalState.UnitTypeText & ProcessMemoryHelper.ResolveName(55988), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
                sql = ProcessMemoryHelper.ResolveName(55992) & CStr(mRateId) & ProcessMemoryHelper.ResolveName(55996) & RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False) & ProcessMemoryHelper.ResolveName(56000)
                If Val(DataAccess.GetStringValue(sql)) > 0 Then
                    zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(56004) & GlobalState.UnitTypeText & ProcessMemoryHelper.ResolveName(56008) & GlobalState.UnitTypeText & ProcessMemoryHelper.ResolveName(56012), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
            End If
            Return True
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' Appends label to the ByRef warnings text when the rate meets the rule for the chosen
    ''' adjustment type, the 0-based combo index. Index 1 warns when the rate is at least half the
    ''' base: base 80 and rate 40 gives 40 &lt;= 40, a warning, while rate 39 gives none. Index 3
    ''' warns at 50 or above, and index 4 at 50 or below. Indexes 0 and 2 never warn. Labels after
    ''' the first are joined with a separator.
    ''' </summary>
    Private Sub CheckRateWarning(ByVal adjustType As Integer, ByVal rate As Double, ByVal baseRate As Double, ByVal label As String, ByRef warnings As String)
        If adjustType = 1 Or adjustType = 3 Or adjustType = 4 Then
            If adjustType = 1 Then
                If baseRate * 50 / 100 <= rate Then
                    warnings = IIf(warnings = "", label, warnings & ProcessMemoryHelper.ResolveName(56016) & label)
                End If
            ElseIf adjustType = 3 Then
                If rate >= 50 Then
                    warnings = IIf(warnings = "", label, warnings & ProcessMemoryHelper.ResolveName(56020) & label)
                End If
            ElseIf adjustType = 4 Then
                If rate <= 50 Then
                    warnings = IIf(warnings = "", label, warnings & ProcessMemoryHelper.ResolveName(56024) & label)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs ValidateForm, copies every control into mRecord, then saves on bkWorker. The result
    ''' comes from mSaved, and exceptions give False.
    ''' </summary>
    Private Function SaveRate() As Boolean
        Try
            If Not ValidateForm() Then
                Return False
            End If
            With mRecord
                .LicenseId = mRateId
                .OwnerName = Trim(txtAlias.Text)
                .OwnerCode = Trim(txtName.Text)
                .OwnerRegion = Trim(txtDescription.Text)
                .Status = CByte(chkActive.CheckState)
                ' Ids 2 to 12 always store -1. The fifth entry stores the typed count, so "30"
                ' becomes 30. Any other entry stores -(index+1), so the third entry becomes -3.
                ' LoadRate decodes these values.
                If mRateId > 1 And mRateId < 13 Then
                    .Quantity = -1
                ElseIf cboDays.SelectedIndex + 1 = 5 Then
                    .Quantity = CInt(Val(txtDays.Text))
                Else
                    .Quantity = -1 * (cboDays.SelectedIndex + 1)
                End If
                .BaseFee = Val(txtAdultRate.Text)
                .SetupFee = Val(txtDefaultRate.Text)
                .MonthlyFee = Val(txtChildRate.Text)
                .Discount = Val(txtInfantRate.Text)
                .Tax = Val(txtPetRate.Text)
                .YearlyFee = Val(txtTeenRate.Text)
                ' A fresh dictionary is needed because Dictionary.Add throws on a key that already
                ' exists.
                mLimits = New Dictionary(Of Integer, Integer)
                ' Each combo index is stored plus one, so the first entry is 1. LoadRate subtracts
                ' one when reading it back.
                mLimits.Add(0, cboBase.SelectedIndex + 1)
                mLimits.Add(1, cboAdult.SelectedIndex + 1)
                mLimits.Add(2, cboTeen.SelectedIndex + 1)
                mLimits.Add(3, cboChild.SelectedIndex + 1)
                mLimits.Add(4, cboInfant.SelectedIndex + 1)
                mLimits.Add(5, PetComboBox.SelectedIndex + 1)
                .Limits = mLimits
                ' Each feature flag mirrors one rate checkbox: default sets HasReports, adult
                ' HasExport, teen HasApi, child HasSync, infant HasBackup and pet HasAudit.
                .HasReports = chkDefaultRate.Checked
                .HasExport = chkAdultRate.Checked
                .HasApi = chkTeenRate.Checked
                .HasSync = chkChildRate.Checked
                .HasBackup = chkInfantRate.Checked
                .HasAudit = chkPetRate.Checked
                If chkSyncCRSRate.Checked Then
                    .AutoRenew = True
                Else
                    .AutoRenew = False
                End If
            End With
            bkWorker.RunWorkerAsync()
            ' IsBusy stays True until RunWorkerCompleted runs on the UI thread, which cannot
            ' happen while this method is still running. ShowDialog then blocks until that handler
            ' closes the wait window and sets mSaved.
            If bkWorker.IsBusy Then
                My.Forms.LoadingDialog.ShowDialog()
                ' mSaved is False after cancellation or an error, and otherwise holds SaveRecord's
                ' result.
                Return mSaved
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills the day combo with five localized entries and selects the first. The fifth entry
    ''' (index 4) is the custom count shown in txtDays, and the Quantity encoding in LoadRate and
    ''' SaveRate depends on this order.
    ''' </summary>
    Private Sub PopulateDays()
        Try
            With cboDays
                .Items.Add(ResourceHelper.GetLocalizedString(628, ProcessMemoryHelper.ResolveName(56028)))
                .Items.Add(ResourceHelper.GetLocalizedString(629, ProcessMemoryHelper.ResolveName(56032)))
                .Items.Add(ResourceHelper.GetLocalizedString(630, ProcessMemoryHelper.ResolveName(56036)))
                .Items.Add(ResourceHelper.GetLocalizedString(631, ProcessMemoryHelper.ResolveName(56040)))
                .Items.Add(ResourceHelper.GetLocalizedString(632, ProcessMemoryHelper.ResolveName(56044)))
                .SelectedIndex = 0
            End With
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Wires the shared handlers: text is selected on focus, keys are filtered in the six rate
    ''' boxes, and rate text is reformatted on Validated. Load calls it once.
    ''' </summary>
    Private Sub AddHandlers()
        Try
            AddHandler txtAlias.GotFocus, AddressOf UiHelpers.SelectAllText
            AddHandler txtName.GotFocus, AddressOf UiHelpers.SelectAllText
            AddHandler txtDescription.GotFocus, AddressOf UiHelpers.SelectAllText
            AddHandler txtDays.GotFocus, AddressOf UiHelpers.SelectAllText
            AddHandler txtAdultRate.KeyPress, AddressOf Rate_KeyPress
            AddHandler txtChildRate.KeyPress, AddressOf Rate_KeyPress
            AddHandler txtDefaultRate.KeyPress, AddressOf Rate_KeyPress
            AddHandler txtInfantRate.KeyPress, AddressOf Rate_KeyPress
            AddHandler txtPetRate.KeyPress, AddressOf Rate_KeyPress
            AddHandler txtTeenRate.KeyPress, AddressOf Rate_KeyPress
            AddHandler txtAdultRate.GotFocus, AddressOf UiHelpers.SelectAllText
            AddHandler txtChildRate.GotFocus, AddressOf UiHelpers.SelectAllText
            AddHandler txtDefaultRate.GotFocus, AddressOf UiHelpers.SelectAllText
            AddHandler txtInfantRate.GotFocus, AddressOf UiHelpers.SelectAllText
            AddHandler txtPetRate.GotFocus, AddressOf UiHelpers.SelectAllText
            AddHandler txtTeenRate.GotFocus, AddressOf UiHelpers.SelectAllText
            AddHandler txtAdultRate.Validated, AddressOf UiHelpers.FormatNumericText
            AddHandler txtChildRate.Validated, AddressOf UiHelpers.FormatNumericText
            AddHandler txtDefaultRate.Validated, AddressOf UiHelpers.FormatNumericText
            AddHandler txtInfantRate.Validated, AddressOf UiHelpers.FormatNumericText
            AddHandler txtPetRate.Validated, AddressOf UiHelpers.FormatNumericText
            AddHandler txtTeenRate.Validated, AddressOf UiHelpers.FormatNumericText
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every activation, so returning from another window puts focus back in the alias box.
    ''' </summary>
    Private Sub RateEditForm2_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        txtAlias.Focus()
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' When IsDirty, asks Yes/No/Cancel with the second button as default. Yes saves, and a failed
    ''' save keeps the form open. No closes without saving. Cancel or any other answer keeps the
    ''' form open.
    ''' </summary>
    Private Sub RateEditForm2_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Dim answer As Integer
        Dim msg As String = ""
        Try
            If IsDirty() Then
                msg = ResourceHelper.GetLocalizedString(531, ProcessMemoryHelper.ResolveName(56048))
                answer = zaldetiaMsgBox.Show(msg, GlobalState.MessageTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                If answer = DialogResult.Yes Then
                    If Not SaveRate() Then
                        e.Cancel = True
                    End If
                ElseIf answer <> DialogResult.No Then
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The order matters. The record gets its id before ClearForm and LoadRate use it. Handlers are
    ''' attached before values are set, and mLoaded stays False until the final snapshot.
    ''' </summary>
    Private Sub RateEditForm2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Me.Icon = My.Forms.FloorPlanForm.Icon
            AllowFormChrome = GlobalState.IsInitialized
            ' Above 96 DPI, both header padding values are reduced.
            If ELTETIX.Libraries.Common.GetDPI(Me) > 96 Then
                hdrTitle.StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
                hgRight.StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
            End If
            mLoaded = False
            mRecord = New LicenseRecord()
            mRecord.LicenseId = mRateId
            ReplaceTitleTokens()
            UiHelpers.SetUppercase(txtAlias)
            PopulateDays()
            AddHandlers()
            ClearForm()
            ' An existing record gets the edit title and hides btnSave, leaving only Save & Close.
            ' If LoadRate returns False, the form closes.
            If mRateId > 0 Then
                hdrTitle.Text = Replace(ProcessMemoryHelper.ResolveName(56052), ProcessMemoryHelper.ResolveName(56056), GlobalState.UnitTypeText)
                btnSave.Visible = False
                If Not LoadRate() Then
                    Me.Close()
                End If
                ' Only the first set flag among positions 5, 10 and 11 is checked. If the loaded
                ' name matches that flag's value, the name becomes read-only.
                If CDbl(Mid(AppSettings.ServerList, 5, 1)) = 1 Then
                    If txtName.Text = ProcessMemoryHelper.ResolveName(56060) Then
                        txtName.ReadOnly = True
                    End If
                ElseIf CDbl(Mid(AppSettings.ServerList, 10, 1)) = 1 Then
                    If txtName.Text = ProcessMemoryHelper.ResolveName(56064) Then
                        txtName.ReadOnly = True
                    End If
                ElseIf CDbl(Mid(AppSettings.ServerList, 11, 1)) = 1 Then
                    If txtName.Text = ProcessMemoryHelper.ResolveName(56068) Then
                        txtName.ReadOnly = True
                    End If
                End If
            Else
                ' A new record gets the new-entry title, the first day option and a hidden day
                ' count.
                hdrTitle.Text = Replace(ProcessMemoryHelper.ResolveName(56072), ProcessMemoryHelper.ResolveName(56076), GlobalState.UnitTypeText)
                cboDays.SelectedIndex = 0
                txtDays.Visible = False
            End If
            ' The baseline is taken after every change made in code, so IsDirty reports only the
            ' user's edits. Handlers start responding from here on.
            StoreOriginalValues()
            mLoaded = True
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Saves and keeps the dialog open for another entry. The list grid is reloaded, the form is
    ''' reset with a new baseline, and the record's id is set back to 0.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            If SaveRate() Then
                My.Forms.PlanGridManager.LoadGrid(My.Forms.PlanGridManager.dgList, False)
                ClearForm()
                mRecord.LicenseId = 0
                txtAlias.Focus()
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnSaveClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveClose.Click
        Try
            If SaveRate() Then
                ' A new baseline before Close makes IsDirty False, so FormClosing does not ask to
                ' save again.
                StoreOriginalValues()
                Me.Close()
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Close still raises FormClosing, which prompts when there are unsaved edits.
        Me.Close()
    End Sub

    Private Sub cboDays_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDays.SelectedIndexChanged
        Try
            ' Changes made during load and a cleared selection (-1) leave txtDays as it is.
            If Not mLoaded Or cboDays.SelectedIndex = -1 Then
                Exit Sub
            End If
            If cboDays.SelectedIndex + 1 = 5 Then
                txtDays.Visible = True
            Else
                txtDays.Visible = False
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub txtDays_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtDays.KeyPress
        ' IsValidNumericKey's result becomes Handled, so a True result discards the key.
        e.Handled = UiHelpers.IsValidNumericKey(e.KeyChar, txtDays, False, False, False)
    End Sub

    ''' <summary>
    ''' For a new record, ticking toggles the default text: a current value of 0 becomes 100 in
    ''' DecimalFormat, and anything else becomes 0. For an existing record, ticking restores the
    ''' loaded value from Tag, and unticking shows 0.
    ''' </summary>
    Private Sub chkDefaultRate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDefaultRate.CheckedChanged
        If Not mLoaded Then
            Exit Sub
        End If
        txtDefaultRate.Enabled = chkDefaultRate.Checked
        cboBase.Enabled = chkDefaultRate.Checked
        If mRateId = 0 Then
            txtDefaultRate.Text = IIf(Val(txtDefaultRate.Text) = 0, Format(100, GlobalState.DecimalFormat), Format(0, GlobalState.DecimalFormat))
        Else
            txtDefaultRate.Text = IIf(chkDefaultRate.Checked, Format(Val(txtDefaultRate.Tag), GlobalState.DecimalFormat), Format(0, GlobalState.DecimalFormat))
        End If
        If chkDefaultRate.Checked Then
            txtDefaultRate.Focus()
        End If
    End Sub

    ''' <summary>
    ''' For a new record, the adult rate copies the base adjustment type and takes the default rate
    ''' when its own value is 0; otherwise it becomes 0. Example: default 120 with an empty adult
    ''' rate gives 120 in DecimalFormat. For an existing record, ticking restores the loaded value,
    ''' or copies the default and base type when the loaded value was 0. Unticking shows 0.
    ''' </summary>
    Private Sub chkAdultRate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAdultRate.CheckedChanged
        If Not mLoaded Then
            Exit Sub
        End If
        txtAdultRate.Enabled = IIf(chkAdultRate.Checked, True, False)
        cboAdult.Enabled = IIf(chkAdultRate.Checked, True, False)
        If mRateId = 0 Then
            cboAdult.SelectedIndex = cboBase.SelectedIndex
            txtAdultRate.Text = IIf(Val(txtAdultRate.Text) = 0, Format(Val(txtDefaultRate.Text), GlobalState.DecimalFormat), Format(0, GlobalState.DecimalFormat))
        ElseIf chkAdultRate.Checked Then
            If Val(txtAdultRate.Tag) = 0 Then
                cboAdult.SelectedIndex = cboBase.SelectedIndex
                txtAdultRate.Text = Format(Val(txtDefaultRate.Text), GlobalState.DecimalFormat)
            Else
                txtAdultRate.Text = Format(Val(txtAdultRate.Tag), GlobalState.DecimalFormat)
            End If
        Else
            txtAdultRate.Text = Format(0, GlobalState.DecimalFormat)
        End If
        If chkAdultRate.Checked Then
            txtAdultRate.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Follows the adult rule, with the teen combo and text.
    ''' </summary>
    Private Sub chkTeenRate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTeenRate.CheckedChanged
        If Not mLoaded Then
            Exit Sub
        End If
        txtTeenRate.Enabled = IIf(chkTeenRate.Checked, True, False)
        cboTeen.Enabled = IIf(chkTeenRate.Checked, True, False)
        If mRateId = 0 Then
            cboTeen.SelectedIndex = cboBase.SelectedIndex
            txtTeenRate.Text = IIf(Val(txtTeenRate.Text) = 0, Format(Val(txtDefaultRate.Text), GlobalState.DecimalFormat), Format(0, GlobalState.DecimalFormat))
        ElseIf chkTeenRate.Checked Then
            If Val(txtTeenRate.Tag) = 0 Then
                cboTeen.SelectedIndex = cboBase.SelectedIndex
                txtTeenRate.Text = Format(Val(txtDefaultRate.Text), GlobalState.DecimalFormat)
            Else
                txtTeenRate.Text = Format(Val(txtTeenRate.Tag), GlobalState.DecimalFormat)
            End If
        Else
            txtTeenRate.Text = Format(0, GlobalState.DecimalFormat)
        End If
        If chkTeenRate.Checked Then
            txtTeenRate.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Follows the adult rule, with the child combo and text.
    ''' </summary>
    Private Sub chkChildRate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkChildRate.CheckedChanged
        If Not mLoaded Then
            Exit Sub
        End If
        txtChildRate.Enabled = IIf(chkChildRate.Checked, True, False)
        cboChild.Enabled = IIf(chkChildRate.Checked, True, False)
        If mRateId = 0 Then
            cboChild.SelectedIndex = cboBase.SelectedIndex
            txtChildRate.Text = IIf(Val(txtChildRate.Text) = 0, Format(Val(txtDefaultRate.Text), GlobalState.DecimalFormat), Format(0, GlobalState.DecimalFormat))
        ElseIf chkChildRate.Checked Then
            If Val(txtChildRate.Tag) = 0 Then
                cboChild.SelectedIndex = cboBase.SelectedIndex
                txtChildRate.Text = Format(Val(txtDefaultRate.Text), GlobalState.DecimalFormat)
            Else
                txtChildRate.Text = Format(Val(txtChildRate.Tag), GlobalState.DecimalFormat)
            End If
        Else
            txtChildRate.Text = Format(0, GlobalState.DecimalFormat)
        End If
        If chkChildRate.Checked Then
            txtChildRate.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Follows the adult rule, with the infant combo and text.
    ''' </summary>
    Private Sub chkInfantRate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkInfantRate.CheckedChanged
        If Not mLoaded Then
            Exit Sub
        End If
        txtInfantRate.Enabled = IIf(chkInfantRate.Checked, True, False)
        cboInfant.Enabled = IIf(chkInfantRate.Checked, True, False)
        If mRateId = 0 Then
            cboInfant.SelectedIndex = cboBase.SelectedIndex
            txtInfantRate.Text = IIf(Val(txtInfantRate.Text) = 0, Format(Val(txtDefaultRate.Text), GlobalState.DecimalFormat), Format(0, GlobalState.DecimalFormat))
        ElseIf chkInfantRate.Checked Then
            If Val(txtInfantRate.Tag) = 0 Then
                cboInfant.SelectedIndex = cboBase.SelectedIndex
                txtInfantRate.Text = Format(Val(txtDefaultRate.Text), GlobalState.DecimalFormat)
            Else
                txtInfantRate.Text = Format(Val(txtInfantRate.Tag), GlobalState.DecimalFormat)
            End If
        Else
            txtInfantRate.Text = Format(0, GlobalState.DecimalFormat)
        End If
        If chkInfantRate.Checked Then
            txtInfantRate.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Follows the adult rule, with the pet combo and text.
    ''' </summary>
    Private Sub chkPetRate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPetRate.CheckedChanged
        If Not mLoaded Then
            Exit Sub
        End If
        txtPetRate.Enabled = IIf(chkPetRate.Checked, True, False)
        PetComboBox.Enabled = IIf(chkPetRate.Checked, True, False)
        If mRateId = 0 Then
            PetComboBox.SelectedIndex = cboBase.SelectedIndex
            txtPetRate.Text = IIf(Val(txtPetRate.Text) = 0, Format(Val(txtDefaultRate.Text), GlobalState.DecimalFormat), Format(0, GlobalState.DecimalFormat))
        ElseIf chkPetRate.Checked Then
            If Val(txtPetRate.Tag) = 0 Then
                PetComboBox.SelectedIndex = cboBase.SelectedIndex
                txtPetRate.Text = Format(Val(txtDefaultRate.Text), GlobalState.DecimalFormat)
            Else
                txtPetRate.Text = Format(Val(txtPetRate.Tag), GlobalState.DecimalFormat)
            End If
        Else
            txtPetRate.Text = Format(0, GlobalState.DecimalFormat)
        End If
        If chkPetRate.Checked Then
            txtPetRate.Focus()
        End If
    End Sub

    Private Sub Rate_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        ' Shared by the six rate boxes. The sender is cast to the text box being typed in, and a
        ' True result discards the key.
        e.Handled = UiHelpers.IsValidNumericKey(e.KeyChar, CType(sender, KryptonTextBox), True, False, False)
    End Sub

    ''' <summary>
    ''' Replaces a token in the form caption and the header with the unit type text. Load later sets
    ''' the header text itself on both branches, so only the caption change remains.
    ''' </summary>
    Private Sub ReplaceTitleTokens()
        Try
            Me.Text = Replace(Me.Text, ProcessMemoryHelper.ResolveName(56080), GlobalState.UnitTypeText)
            hdrTitle.Text = Replace(hdrTitle.Text, ProcessMemoryHelper.ResolveName(56084), GlobalState.UnitTypeText)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub bkWorker_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles bkWorker.DoWork
        Dim worker As BackgroundWorker = CType(sender, BackgroundWorker)
        ' Runs on the worker thread. If SaveRecord throws, BackgroundWorker passes the exception
        ' to the completion handler as e.Error. CancellationPending is checked only after the save
        ' has finished.
        e.Result = mRecord.SaveRecord()
        If worker.CancellationPending Then
            e.Cancel = True
        End If
    End Sub

    Private Sub bkWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles bkWorker.RunWorkerCompleted
        ' Runs on the UI thread. Closing the wait dialog lets SaveRate's ShowDialog return, but
        ' only after this handler finishes, so mSaved is already set when SaveRate reads it.
        My.Forms.LoadingDialog.Close()
        mSaved = False
        ' Cancelled and Error are tested before Result because BackgroundWorker throws on reading
        ' Result in either of those cases.
        If e.Cancelled Then
            zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(56088), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        ElseIf e.Error IsNot Nothing Then
            zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(56092) & e.Error.Message.ToString(), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            mSaved = CBool(e.Result)
        End If
    End Sub

    ''' <summary>
    ''' Refills a combo with five adjustment entries: the first two end with the currency symbol and
    ''' the last three with CloudEndpoint. Index 0 is selected. These indexes are the adjustType
    ''' values CheckRateWarning tests, and plus one they are the values stored in Limits.
    ''' </summary>
    Private Sub FillAdjustmentCombo(ByRef combo As KryptonComboBox)
        With combo
            .Items.Clear()
            .Items.Add(ProcessMemoryHelper.ResolveName(56096) & GlobalState.CurrencySymbol)
            .Items.Add(ProcessMemoryHelper.ResolveName(56100) & GlobalState.CurrencySymbol)
            .Items.Add(ProcessMemoryHelper.ResolveName(56104) & GlobalState.CloudEndpoint)
            .Items.Add(ProcessMemoryHelper.ResolveName(56108) & GlobalState.CloudEndpoint)
            .Items.Add(ProcessMemoryHelper.ResolveName(56112) & GlobalState.CloudEndpoint)
            .SelectedIndex = 0
        End With
    End Sub
End Class
