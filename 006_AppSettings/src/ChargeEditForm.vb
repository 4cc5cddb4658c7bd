''' <summary>
''' Adds or edits a charge record held in a LocationRecord, shown modally through OpenForRecord. On
''' load the form fills the frequency list, binds the category and measurement combos, and resets
''' every field to add-mode defaults. For a nonzero id it then loads the record over those defaults
''' and hides the plain Save button. Each control's Tag keeps its value from the last load or save,
''' so closing can compare against it and offer to save. SaveInstance validates, copies the controls
''' into the record and saves, and both save buttons and the closing prompt go through it.
''' </summary>
Public Class ChargeEditForm

    'Variables
    Private _itemid As Integer
    ''' <summary>
    ''' Created fresh on every Load with the current id. ValidateInstance and SaveInstance write
    ''' into it, and SetupFields reads from it.
    ''' </summary>
    Private _userClass As LocationRecord
    Private _msgboxSelection() As Byte = {0, 0, 0, 0, 0, 0, 0, 0} 'Message Box Selection object
    ''' <summary>
    ''' Set to False at the start of Load and to True once Load finishes.
    ''' </summary>
    Private _formLoad As Boolean
    ''' <summary>
    ''' Captured right after an existing record is loaded. chkCRSCharge_Click uses it to stop a CRS
    ''' flag the record already had from being cleared.
    ''' </summary>
    Private _initialCRSBoolean As Boolean = False

#Region "Shared Procedures"

#Region "Set Item ID"

    ''' <summary>
    ''' The id must be stored before ShowDialog because Load reads it to choose add mode (0) or edit
    ''' mode. The call blocks until the form closes.
    ''' </summary>
    Public Sub OpenForRecord(ByVal itemid As Integer)
        Me._itemid = itemid
        Me.ShowDialog()
    End Sub

#End Region

#Region "Setup Combo Boxes"

    ''' <summary>
    ''' Load combo boxes on the screen
    ''' </summary>
    Private Sub SetupCombos()
        ' Rebinds both combos and selects their first entries. It runs on Load and again after
        ' each add dialog, so both selections go back to the first item. An empty list leaves no
        ' selection, which ValidateInstance reports through a Nothing SelectedValue.
        DataAccess.BindDataGridView("", Me.cboCategory, False, False)
        If Me.cboCategory.Items.Count > 0 Then
            Me.cboCategory.SelectedIndex = 0
        End If
        DataAccess.BindDataGridView("", Me.cboMeasurement, False, False)
        If Me.cboMeasurement.Items.Count > 0 Then
            Me.cboMeasurement.SelectedIndex = 0
        End If
    End Sub

#End Region

#Region "Setup Fields"

    ''' <summary>
    ''' Setup this form's fields 
    ''' </summary>
    ''' <returns>Success or failure as boolean</returns>
    Private Function SetupFields() As Boolean
        Try
            With Me._userClass
                ' Load works from the id set during form Load. A False result makes this function
                ' return False, and Load then closes the form.
                If .Load() Then
                    Me.txtAlias.Text = .GetCode()
                    Me.txtName.Text = .GetName()
                    Me.txtDescription.Text = .GetDescription()
                    ' An empty format string gives the weight its general numeric text.
                    Me.txtDefaultRate.Text = Format(.GetWeight(), "")
                    Me.chkTaxable.Checked = .GetKind() <> 0
                    Me.chkAlwaysCharge.Checked = .GetLevel() <> 0
                    Me.chkReoccureCharge.Checked = .GetStatus() <> 0
                    ' The stored size is used directly as an index into the four fixed items added
                    ' by SetupComboBoxSelections, so 0 is One Time and 3 is Year. Setting
                    ' chkReoccureCharge just above already fired its handler, so this line
                    ' overrides the index that handler chose. An out-of-range value throws, and
                    ' the Catch returns False.
                    Me.cboFrequency.SelectedIndex = .GetSize()
                    ' This is set after the recurring flag and frequency. If it changes to
                    ' checked, its handler clears the recurring box, and that in turn resets the
                    ' frequency to index 0.
                    Me.chkCallLoggingCharge.Checked = .GetRank() <> 0
                    ' Category and measurement are restored by value (the stored ids), while their
                    ' Tags later record SelectedIndex.
                    Me.cboCategory.SelectedValue = .GetRows()
                    Me.cboMeasurement.SelectedValue = .GetColumns()
                    Me.chkActive.Checked = .GetCategory() <> 0
                    ' Once a loaded record is active, the box is locked so it cannot be unchecked
                    ' here.
                    If Me.chkActive.Checked Then Me.chkActive.Enabled = False
                    ' The date goes through text in GlobalState.DateFormat and is converted back
                    ' to a Date when it is assigned to Value.
                    Me.dtpCreationDate.Value = Format(.GetModifiedDate(), GlobalState.DateFormat)
                    Me.chkCRSCharge.Checked = .GetIsActive() <> 0
                    ' Tags are taken after loading, so the loaded values count as unchanged.
                    SetControlTags()
                Else
                    Return False
                End If
            End With
            Return True
        Catch Exception As Exception
            GlobalState.LogError(Exception.Source, Exception.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Set the fields for adding a new instance of an object
    ''' </summary>
    Private Sub SetupAddFields()
        ' Runs on every Load before any record is loaded, and again after a plain Save to clear
        ' the form. The frequency combo starts disabled because the recurring box starts
        ' unchecked.
        Try
            Me.txtAlias.Text = ""
            Me.txtName.Text = ""
            Me.txtDescription.Text = ""
            Me.txtDefaultRate.Text = ""
            Me.chkActive.Checked = True
            Me.chkAlwaysCharge.Checked = False
            Me.chkTaxable.Checked = False
            Me.chkCallLoggingCharge.Checked = False
            Me.chkReoccureCharge.Checked = False
            Me.cboFrequency.SelectedIndex = 0
            Me.cboFrequency.Enabled = False
            Me.chkActive.Checked = True
            Me.chkCRSCharge.Checked = False

            ' CRS availability is only set here, so edit mode inherits it from these add defaults.
            If GlobalState.IsCrsLicensed = True Then
                Me.chkCRSCharge.Enabled = True
            Else
                Me.chkCRSCharge.Enabled = False
            End If

            With Me.dtpCreationDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = GlobalState.DateFormat
                .MaxDate = GlobalState.StartDate
                .MinDate = GlobalState.EndDate
                .Value = GlobalState.StartDate
                .CalendarTodayDate = GlobalState.StartDate
            End With

            ' The call-logging flag can be changed only when IsCallLogging is set.
            If GlobalState.IsCallLogging = True Then
                Me.chkCallLoggingCharge.Enabled = True
            Else
                Me.chkCallLoggingCharge.Enabled = False
            End If

            ' Retagging makes the blank form count as unchanged, so closing it without edits does
            ' not prompt.
            SetControlTags()
        Catch Exception As Exception
            GlobalState.LogError(Exception.Source, Exception.Message, "")
        End Try
    End Sub

#Region "Set Control Tags"

    ''' <summary>
    ''' Set control tags for detecting changes
    ''' </summary>
    Private Sub SetControlTags()
        ' Textboxes store their text, checkboxes a Boolean and combos their SelectedIndex.
        ' CheckForFieldChanges compares each control against the same kind of value.
        Try
            Me.txtAlias.Tag = Me.txtAlias.Text
            Me.txtName.Tag = Me.txtName.Text
            Me.txtDescription.Tag = Me.txtDescription.Text
            Me.txtDefaultRate.Tag = Me.txtDefaultRate.Text
            Me.chkActive.Tag = Me.chkActive.Checked
            Me.chkAlwaysCharge.Tag = Me.chkAlwaysCharge.Checked
            Me.chkTaxable.Tag = Me.chkTaxable.Checked
            Me.chkCallLoggingCharge.Tag = Me.chkCallLoggingCharge.Checked
            Me.chkReoccureCharge.Tag = Me.chkReoccureCharge.Checked
            Me.cboFrequency.Tag = Me.cboFrequency.SelectedIndex
            Me.cboCategory.Tag = Me.cboCategory.SelectedIndex
            Me.cboMeasurement.Tag = Me.cboMeasurement.SelectedIndex
            Me.chkActive.Tag = Me.chkActive.Checked
            Me.chkCRSCharge.Tag = Me.chkCRSCharge.Checked
        Catch Exception As Exception
            GlobalState.LogError(Exception.Source, Exception.Message, "")
        End Try
    End Sub

#End Region

#End Region

#Region "Validations"

    ''' <summary>
    ''' Check to see if user has changed values in any field
    ''' </summary>
    ''' <returns>True if user changed fields, otherwise returns false</returns>
    Private Function CheckForFieldChanges() As Boolean
        ' Tag is typed Object, so each comparison is late-bound. Or evaluates every test rather
        ' than stopping at the first. For example, checking Taxable after load gives Tag False
        ' against Checked True, so the function returns True.
        Try
            'Check for main forms field changes
            If Me.txtAlias.Tag <> Me.txtAlias.Text _
            Or Me.txtName.Tag <> Me.txtName.Text _
            Or Me.txtDescription.Tag <> Me.txtDescription.Text _
            Or Me.txtDefaultRate.Tag <> Me.txtDefaultRate.Text _
            Or Me.chkActive.Tag <> Me.chkActive.Checked _
            Or Me.chkAlwaysCharge.Tag <> Me.chkAlwaysCharge.Checked _
            Or Me.chkTaxable.Tag <> Me.chkTaxable.Checked _
            Or Me.chkCallLoggingCharge.Tag <> Me.chkCallLoggingCharge.Checked _
            Or Me.chkReoccureCharge.Tag <> Me.chkReoccureCharge.Checked _
            Or Me.cboFrequency.Tag <> Me.cboFrequency.SelectedIndex _
            Or Me.cboCategory.Tag <> Me.cboCategory.SelectedIndex _
            Or Me.cboMeasurement.Tag <> Me.cboMeasurement.SelectedIndex _
            Or Me.chkCRSCharge.Tag <> Me.chkCRSCharge.Checked Then
                Return True
            Else
                Return False
            End If
        Catch Exception As Exception
            GlobalState.LogError(Exception.Source, Exception.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' Check values before adding them to the database
    ''' </summary>
    ''' <returns>True if properly set, otherwise false</returns>
    Private Function ValidateInstance() As Boolean
        ' Checks run in a fixed order: name, category, measurement, then name availability. The
        ' first failure shows its message, focuses the offending control and returns False.
        Try
            If Trim(Me.txtName.Text) = "" Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(905, "Please enter the name for this charge."), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.txtName.Focus()
                Return False
            End If

            If Me.cboCategory.SelectedValue Is Nothing Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(906, "Please select a product category."), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.cboCategory.Focus()
                Return False
            End If

            If Me.cboMeasurement.SelectedValue Is Nothing Then
                zaldetiaMsgBox.Show("Please select a measurement.", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.cboMeasurement.Focus()
                Return False
            End If

            ' The availability check is made only after the record holds the current code and
            ' name. SaveInstance writes both again, this time trimmed.
            With Me._userClass
                .SetCode(Me.txtAlias.Text)
                .SetName(Me.txtName.Text)
                If .IsNameAvailable() = False Then
                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(909, "The field value for"), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Me.txtName.Focus()
                    Return False
                End If
            End With

            Return True
        Catch Exception As Exception
            GlobalState.LogError(Exception.Source, Exception.Message, "")
        End Try
    End Function

#End Region

#Region "Save Instance"

    Private Function SaveInstance() As Boolean

        Try
            ' Validation runs first. On failure, nothing beyond the code and name set during
            ' validation reaches the record.
            If Not ValidateInstance() Then Return False

            Dim defaultMeasurement As Integer = Val(DataAccess.GetStringValue("DefaultMeasurement"))
            With Me._userClass
                ' The id comes from _itemid, which a plain Save resets to 0 after each successful
                ' save.
                .SetId(Me._itemid)
                .SetCode(Trim(Me.txtAlias.Text))
                .SetName(Trim(Me.txtName.Text))
                .SetDescription(Trim(Me.txtDescription.Text))
                ' Val reads the leading numeric text, so "12.5" gives 12.5 and an empty box gives
                ' 0.
                .SetWeight(Val(Me.txtDefaultRate.Text))
                ' CheckState is passed as its enum value: Unchecked is 0 and Checked is 1.
                ' SetupFields treats any nonzero stored value as checked.
                .SetKind(Me.chkTaxable.CheckState)
                .SetLevel(Me.chkAlwaysCharge.CheckState)
                .SetStatus(Me.chkReoccureCharge.CheckState)
                .SetSize(Me.cboFrequency.SelectedIndex)
                .SetRank(Me.chkCallLoggingCharge.CheckState)
                .SetRows(CType(Me.cboCategory.SelectedValue, Integer))
                .SetColumns(CType(Me.cboMeasurement.SelectedValue, Integer))
                .SetCategory(Me.chkActive.CheckState)
                ' The date is stored as text in GlobalState.DateFormat, matching how SetupFields
                ' reads it back.
                .SetModifiedDate(Format(Me.dtpCreationDate.Value, GlobalState.DateFormat))
                .SetIsActive(Me.chkCRSCharge.CheckState)

                Return .Save()
            End With
        Catch Exception As Exception
            GlobalState.LogError(Exception.Source, Exception.Message, "")
            Return False
        End Try
    End Function

#End Region

#Region "Setup Combo Box Selections"

    ''' <summary>
    ''' The order of these items gives meaning to the index saved through SetSize. They must exist
    ''' before SetupAddFields sets index 0. The list is filled only on Load, since a second call
    ''' would append duplicates.
    ''' </summary>
    Private Sub SetupComboBoxSelections()
        Try
            With Me.cboFrequency.Items
                .Add(ResourceHelper.GetLocalizedString(861, "One Time"))
                .Add(ResourceHelper.GetLocalizedString(628, "Week"))
                .Add(ResourceHelper.GetLocalizedString(630, "Month"))
                .Add(ResourceHelper.GetLocalizedString(631, "Year"))
            End With
        Catch Exception As Exception
            GlobalState.LogError(Exception.Source, Exception.Message, "")
        End Try
    End Sub

#End Region

#End Region

#Region "Form Events"

    Private Sub genCharges_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub


#Region "Form Closing"

    ''' <summary>
    ''' Prompts only when some control differs from its Tag. Yes saves and cancels the close if the
    ''' save fails. No closes and discards the edits. Cancel keeps the form open.
    ''' </summary>
    Private Sub genCharges_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            'Default message to empty string 
            Dim strMessage As String = ""

            Dim intResult As Integer
            If CheckForFieldChanges() Then
                strMessage = ResourceHelper.GetLocalizedString(531, "Save and Close")
                intResult = zaldetiaMsgBox.Show(strMessage, GlobalState.MessageTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                If intResult = Microsoft.VisualBasic.MsgBoxResult.Yes Then
                    If SaveInstance() = False Then e.Cancel = True
                ElseIf intResult = Microsoft.VisualBasic.MsgBoxResult.No Then

                Else
                    e.Cancel = True
                End If
            End If
            ' This runs whether or not the close was cancelled above.
            GlobalState.IsTrialMode = False
        Catch Exception As Exception
            GlobalState.LogError(Exception.Source, Exception.Message, "")
        End Try
    End Sub

#End Region

#Region "Form Load"

    ''' <summary>
    ''' The order of steps matters. The record and its id come before SetupFields, the frequency
    ''' items before SetupAddFields selects index 0, and the combos are bound before SetupFields
    ''' sets their values. Add-mode defaults are always applied first, then overwritten in edit
    ''' mode.
    ''' </summary>
    Private Sub genCharges_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = My.Forms.FloorPlanForm.Icon

            'Set Form Chrome Visibility
            Me.AllowFormChrome = GlobalState.IsInitialized

            ' Header padding is tightened when the screen DPI is above 96, the standard 100%
            ' scale.
            If ELTETIX.Libraries.Common.GetDPI(Me) > 96 Then
                Me.hdrTitle.StateCommon.Content.Padding = New Padding(-1, -2, -1, -2)
                Me.hdrProperties.StateCommon.Content.Padding = New Padding(-1, -2, -1, -2)
            End If
            Me._formLoad = False
            UiHelpers.SetUppercase(Me.txtAlias)
            ' These lengths cap the code at 5 characters, the name at 50 and the description at
            ' 512.
            Me.txtAlias.MaxLength = 5
            Me.txtName.MaxLength = 50
            Me.txtDescription.MaxLength = 512

            'Setting up the new class
            Me._userClass = New LocationRecord
            Me._userClass.SetId(Me._itemid)

            'set up combo box items
            Me.SetupComboBoxSelections()

            'setup other UI features (combos, etc)
            Me.SetupCombos()

            Me.ControlsGotFocus()

            'Setup fields for adding
            Me.SetupAddFields()

            ' An id of 0 means add mode. Any other id loads that record for editing.
            If Me._itemid = 0 Then
                Me.hdrTitle.Text = ResourceHelper.GetLocalizedString(910, "Adding New Catalog Product")
            Else
                Me.hdrTitle.Text = ResourceHelper.GetLocalizedString(911, "Editing Catalog Product")
                ' In edit mode only Save and Close is offered, so editing never falls into the
                ' reset-to-add path of the Save button.
                Me.btnSave.Visible = False
                If Not SetupFields() Then
                    ' Close is requested from inside Load, and the lines after it in this handler
                    ' still run.
                    Me.Close()
                End If
                'Remember the initial CRS charge state
                _initialCRSBoolean = Me.chkCRSCharge.Checked
            End If
            Me._formLoad = True
        Catch Exception As Exception
            GlobalState.LogError(Exception.Source, Exception.Message, "")
        End Try
    End Sub

#End Region

#End Region

#Region "Save and Save and Close Events"

    ''' <summary>
    ''' Keeps the form open after a successful save. It refreshes the item list grid, clears and
    ''' retags the fields, and sets the id to 0 so the next save is treated as a new record.
    ''' </summary>
    Private Sub saveItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            If SaveInstance() Then
                My.Forms.ItemListForm.RefreshGrid(My.Forms.ItemListForm.dgList, False)

                SetupAddFields()
                Me.txtAlias.Focus()

                Me._itemid = 0
                Me._userClass.SetId(0)
            End If
        Catch Exception As Exception
            GlobalState.LogError(Exception.Source, Exception.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Retagging before Close makes FormClosing see no changes, so it does not ask to save again.
    ''' </summary>
    Private Sub saveAndCloseItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveClose.Click
        Try
            If Me.SaveInstance() Then
                GlobalState.IsTrialMode = False
                SetControlTags()
                Me.Close()
            End If
        Catch Exception As Exception
            GlobalState.LogError(Exception.Source, Exception.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Closing goes through FormClosing, which still offers to save any unsaved edits.
    ''' </summary>
    Private Sub cancelForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

#End Region

#Region "KeyPress Events"

    ''' <summary>
    ''' Setting e.Handled to True discards the keystroke. Which keys pass is decided by
    ''' UiHelpers.IsValidNumericKey with the flags given.
    ''' </summary>
    Private Sub txtDefaultRate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDefaultRate.KeyPress
        'Restrict to numbers only
        e.Handled = UiHelpers.IsValidNumericKey(e.KeyChar, Me.txtDefaultRate, True, True, False)
    End Sub

#End Region

#Region "Checked Changed Events"

    Private Sub chkAlwaysCharge_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAlwaysCharge.CheckedChanged
        Try
            ' When the frequency combo is disabled, it is forced back to index 0 (One Time).
            If Me.cboFrequency.Enabled = False Then Me.cboFrequency.SelectedIndex = 0
        Catch Exception As Exception
            GlobalState.LogError(Exception.Source, Exception.Message, "")
        End Try

    End Sub

    Private Sub chkReoccureCharge_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkReoccureCharge.CheckedChanged
        Try
            ' The recurring box drives the frequency combo. Unchecked disables it at index 0 (One
            ' Time), and checked enables it at index 1 (Week).
            Me.cboFrequency.Enabled = Me.chkReoccureCharge.Checked
            'Reset combo so we won't have invalid data in our object
            If Me.cboFrequency.Enabled = False Then
                Me.cboFrequency.SelectedIndex = 0
            Else
                Me.cboFrequency.SelectedIndex = 1
            End If
        Catch Exception As Exception
            GlobalState.LogError(Exception.Source, Exception.Message, "")
        End Try
    End Sub

    Private Sub chkCallLoggingCharge_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCallLoggingCharge.CheckedChanged
        ' Call-logging charges cannot be always-charge or recurring. The recurring box is cleared
        ' on both check and uncheck, and its own handler then disables the frequency combo and
        ' resets it to 0.
        Me.chkAlwaysCharge.Enabled = Not Me.chkCallLoggingCharge.Checked
        Me.chkReoccureCharge.Enabled = Not Me.chkCallLoggingCharge.Checked
        Me.chkReoccureCharge.Checked = False
    End Sub

#End Region

#Region "Got Focus"

    ''' <summary>
    ''' Called once from Load, because each extra call would attach the select-all handler again.
    ''' </summary>
    Private Sub ControlsGotFocus()
        AddHandler Me.txtAlias.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler Me.txtName.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler Me.txtDescription.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler Me.txtDefaultRate.GotFocus, AddressOf UiHelpers.SelectAllText
    End Sub

#End Region

#Region "New Item Events"

    ''' <summary>
    ''' The item count before and after the dialog shows whether a category was added. If one was,
    ''' the index from DataAccess.GetLastIndex is selected; otherwise the first item. Clearing the
    ''' default instance makes the next access create a new dialog. SetupCombos also rebinds
    ''' measurements, which resets that selection to the first item.
    ''' </summary>
    Private Sub btnAddCategory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddCategory.Click
        Try
            Dim nCount As Integer = Me.cboCategory.Items.Count
            My.Forms.frmOtherChargeCategory.ShowDialog()
            My.Forms.frmOtherChargeCategory = Nothing
            SetupCombos()
            If nCount = Me.cboCategory.Items.Count Then
                Me.cboCategory.SelectedIndex = 0
            Else
                Me.cboCategory.SelectedIndex = DataAccess.GetLastIndex("")
            End If
        Catch Exception As Exception
            GlobalState.LogError(Me.Name & ".btnAddCategory_Click()", Exception.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Works the same way as adding a category. The shared SetupCombos call also resets the
    ''' category selection to its first item.
    ''' </summary>
    Private Sub btnAddMeasurement_Click(sender As Object, e As EventArgs) Handles btnAddMeasurement.Click
        Try
            Dim nCount As Integer = Me.cboMeasurement.Items.Count
            My.Forms.frmOtherChargeUnit.ShowDialog()
            My.Forms.frmOtherChargeUnit = Nothing
            SetupCombos()
            If nCount = Me.cboMeasurement.Items.Count Then
                Me.cboMeasurement.SelectedIndex = 0
            Else
                Me.cboMeasurement.SelectedIndex = DataAccess.GetLastIndex("")
            End If
        Catch Exception As Exception
            GlobalState.LogError(Me.Name & ".btnAddMeasurement_Click()", Exception.Message, "")
        End Try
    End Sub

#End Region

#Region "CRS Charge Validation"

    ''' <summary>
    ''' Click fires after the box toggles. When an existing record was loaded with CRS on, the box
    ''' is rechecked and a message explains why. New records, or records that started without CRS,
    ''' toggle freely.
    ''' </summary>
    Private Sub chkCRSCharge_Click(sender As Object, e As EventArgs) Handles chkCRSCharge.Click
        Try
            If Me._itemid > 0 And Me._initialCRSBoolean = True Then
                Me.chkCRSCharge.Checked = True
                'Message
                zaldetiaMsgBox.Show("Cannot remove CRS charge from line variables that have already been added to a work order.", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If
        Catch Exception As Exception
            GlobalState.LogError(Me.Name & ".chkCRSCharge_Click()", Exception.Message, "")
        End Try
    End Sub

#End Region

End Class
