' Edits one AccountProfile record in a modal dialog, either creating it or modifying it depending
' on the mode passed to ShowForMode. Load builds the shared profile, fills the controls with
' defaults and, in modify mode, overwrites them from the loaded record. After each fill, every
' control's current value is copied into its Tag. Closing the form compares the controls against
' those Tags and offers to save. SaveRecord validates the input, copies the trimmed values into
' the profile and saves it, and all three save paths go through it.
Imports App.Core
Imports App.Localization
Imports zaldetiaMessageBox.asimsgbox
Imports ELTETIX.Libraries.Common

Public Class EntryEditForm3
#Region "Declarations"
    ''' <summary>
    ''' The mode set by ShowForMode: 0 gives the create title and shows btnSave, while any other
    ''' value loads the record and hides btnSave. The same value is passed to SetProfileId on load
    ''' and on every save.
    ''' </summary>
    Private varState As Integer
    ''' <summary>
    ''' The single profile object used by FillControls, ValidateControls and SaveRecord; it is
    ''' created in Load, so those methods rely on Load having run first.
    ''' </summary>
    Private varProfile As AccountProfile
    Private varBuffer As Byte() = {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}
#End Region

#Region "Constructors"

    'Code to launch a specific dialog
    Public Sub ShowForMode(ByVal varStateParam As Integer)
        ' The mode has to be set before ShowDialog, because the Load handler reads varState to
        ' choose between create and modify.
        varState = varStateParam
        Me.ShowDialog()
    End Sub

#End Region

#Region "Functions"

    'Get a specific lookup value
    Private Function FillControls() As Boolean
        Try
            Dim varRecord As AccountProfile = varProfile

            ' A False from Load leaves every control at its default and makes the caller close the
            ' form.
            If varRecord.Load() = True Then
                txtAlias.Text = varRecord.GetFirstName()
                txtName.Text = varRecord.GetLastName()
                txtDescription.Text = varRecord.GetEmail()
                txtFormat.Text = varRecord.GetPhone()
                chkActive.Checked = varRecord.GetAccessLevel()
                chkIsDefault.Checked = varRecord.GetResetRequired()

                ' When the ResolveName query has rows, an unchecked default flag is locked so it
                ' cannot be switched on, while a checked one stays editable; with no rows the box
                ' is always enabled.
                If DataAccess.HasRows(ProcessMemoryHelper.ResolveName(31368)) Then
                    If chkIsDefault.Checked = 0 Then
                        chkIsDefault.Enabled = False
                    End If
                Else
                    chkIsDefault.Enabled = True
                End If

                'Cannot uncheck Active
                If chkActive.Checked Then
                    ' A loaded record that is already active locks the box, but an inactive record
                    ' can still be activated.
                    chkActive.Enabled = False
                End If

                ' Mode 1 locks the four text fields so only the two check boxes remain editable;
                ' other nonzero modes leave the text editable.
                If varState = 1 Then
                    txtAlias.Enabled = False
                    txtName.Enabled = False
                    txtDescription.Enabled = False
                    txtFormat.Enabled = False
                End If

                'Store the current field values to determine the change
                SaveControlValues()
            Else
                Return False
            End If

            varRecord = Nothing
            Return True

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function

    'Populate default values for AddNew
    Private Sub PopulateDefaultVals()
        Try
            txtAlias.Text = ""
            txtName.Text = ""
            txtDescription.Text = ""
            txtFormat.Text = ""
            ' New entries start active; chkIsDefault is not reset here and keeps its current
            ' state.
            chkActive.CheckState = CheckState.Checked

            ' The snapshot is taken right after the defaults, so an untouched new form closes
            ' without the save prompt.
            SaveControlValues()

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    'Saves the control values for later comparison
    'for identifying whether or not a change was made
    Private Sub SaveControlValues()
        ' chkIsDefault is recorded too, so toggling only that flag also triggers the
        ' unsaved-changes prompt.
        Try
            ' Each Tag is the baseline that ValuesChanged compares against: text for the text
            ' boxes, CheckState for the check boxes.
            txtAlias.Tag = txtAlias.Text
            txtName.Tag = txtName.Text
            txtDescription.Tag = txtDescription.Text
            txtFormat.Tag = txtFormat.Text
            chkActive.Tag = chkActive.CheckState
            chkIsDefault.Tag = chkIsDefault.CheckState

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    'Identifies whether a change was made
    Private Function ValuesChanged() As Boolean
        ' The comparison is against the snapshot, not against the previous keystroke. Typing a
        ' letter into txtName and deleting it again leaves Text equal to Tag, so closing shows no
        ' prompt.
        If (txtAlias.Tag <> txtAlias.Text) _
        Or (txtName.Tag <> txtName.Text) _
        Or (txtDescription.Tag <> txtDescription.Text) _
        Or (txtFormat.Tag <> txtFormat.Text) _
        Or (chkActive.Tag <> chkActive.CheckState) _
        Or (chkIsDefault.Tag <> chkIsDefault.CheckState) Then
            Return True
        Else
            Return False
        End If
    End Function

    'Validate control field values
    Private Function ValidateControls() As Boolean
        Try
            'check Name
            If Trim(txtName.Text) = "" Then
                ' The name is trimmed before the check, so "   " counts as blank; focus returns to
                ' txtName so the user can correct it.
                Dim varButtons As MessageBoxButtons = MessageBoxButtons.OK
                Dim varIcon As MessageBoxIcon = MessageBoxIcon.Information
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(689, "Name field cannot be blank."), GlobalState.MessageTitle, varButtons, varIcon)
                txtName.Focus()
                Return False
            End If

            'Test data-entry integrity of the current object
            Dim varRecord As AccountProfile = varProfile
            ' CheckAvailability tests the trimmed values that SaveRecord stores.
            varRecord.SetFirstName(Trim(txtAlias.Text))
            varRecord.SetLastName(Trim(txtName.Text))

            ' A False result shows the message and moves focus to txtAlias, and SaveRecord then
            ' stops before writing any field.
            If varRecord.CheckAvailability() = False Then
                Dim varButtons As MessageBoxButtons = MessageBoxButtons.OK
                Dim varIcon As MessageBoxIcon = MessageBoxIcon.Information
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(690, "Cannot save a record with an invalid Alias or Name."), GlobalState.MessageTitle, varButtons, varIcon)
                txtAlias.Focus()
                Return False
            End If
            varRecord = Nothing

            'Return True if all validation succeeded
            Return True
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function

    'Save
    Private Function SaveRecord() As Boolean
        Try
            ' Validation runs first. Every caller (Save, Save and Close, and the Yes branch of the
            ' closing prompt) treats False as "not saved".
            If ValidateControls() = False Then
                Return False
            End If

            Dim varRecord As AccountProfile = varProfile
            ' The id is taken from the mode; btnSave_Click later sets it back to 0 after a
            ' successful save.
            varRecord.SetProfileId(varState)
            varRecord.SetFirstName(Trim(txtAlias.Text))
            varRecord.SetLastName(Trim(txtName.Text))
            varRecord.SetEmail(Trim(txtDescription.Text))
            varRecord.SetPhone(Trim(txtFormat.Text))
            ' CheckState converts to Byte as Unchecked 0, Checked 1 and Indeterminate 2.
            varRecord.SetAccessLevel(CByte(chkActive.CheckState))
            varRecord.SetResetRequired(CByte(chkIsDefault.CheckState))
            Return varRecord.Save()

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function

    'Select the whole text when a field gets the focus
    Private Sub AddFocusHandlers()
        ' Wired once from Load, so each of the four text boxes selects its whole contents whenever
        ' it gets focus.
        AddHandler txtAlias.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtName.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtDescription.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtFormat.GotFocus, AddressOf UiHelpers.SelectAllText
    End Sub

#End Region

#Region "Event Procedures"

    Private Sub frmDrugDispensing_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

#Region "Form"
    Private Sub frmDrugDispensingReason_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Dim varMessage As MsgBoxResult
            Dim varStrInto As String = ""

            ' The prompt appears only when a control differs from its snapshot, and it defaults to
            ' No. Yes saves and keeps the form open if the save fails. No closes without saving.
            ' Cancel, or any other result, keeps the form open.
            If ValuesChanged() Then
                'Prompt the operator if Y/N to save the record
                varStrInto = ResourceHelper.GetLocalizedString(531, "O registro foi alterado." & Chr(13) & "Deseja salvar as alterações?")
                varMessage = zaldetiaMsgBox.Show(varStrInto, GlobalState.MessageTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

                If varMessage = MsgBoxResult.Yes Then
                    'Y = Save and Close
                    If Not SaveRecord() Then
                        'Cancel the closing of the Form because the
                        'data is not yet saved
                        e.Cancel = True
                    End If
                ElseIf varMessage <> MsgBoxResult.No Then
                    'N=Nothing, C=Cancel Closing
                    e.Cancel = True
                End If
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub frmDrugDispensingReason_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Me.Icon = My.Forms.FloorPlanForm.Icon

            'Set Form look
            Me.AllowFormChrome = GlobalState.IsInitialized

            Dim dpiScale As Single = GetDPI(Me)
            ' Above 96 the header's content padding is tightened.
            If dpiScale > 96 Then
                hdrTitle.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
            End If

            'Set Length limits
            txtAlias.MaxLength = 5
            txtName.MaxLength = 50
            txtDescription.MaxLength = 512

            'Initialize a new object
            varProfile = New AccountProfile
            ' The profile is created before PopulateDefaultVals and FillControls, since
            ' FillControls loads through it.
            varProfile.SetProfileId(varState)

            ' The alias is forced to uppercase, alongside its 5-character limit.
            UiHelpers.SetUppercase(txtAlias)

            AddFocusHandlers()
            'Set & Save the default values
            PopulateDefaultVals()

            ' Defaults are always set and snapshotted first, and modify mode then refills the
            ' controls and snapshots again. When the record load returns False, nothing has
            ' changed since the default snapshot, so the Close below shows no prompt.
            If varState = 0 Then
                hdrTitle.Text = ResourceHelper.GetLocalizedString(691, "Criar Lookup")
            Else
                hdrTitle.Text = ResourceHelper.GetLocalizedString(692, "Modificar o Lookup")
                ' In modify mode only Save and Close remains, so an update always ends the dialog.
                btnSave.Visible = False

                'Fill the fields with the current record
                If Not FillControls() Then
                    Me.Close()

                End If
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub
#End Region

#Region "Buttons"
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            If SaveRecord() Then
                ' After a successful save the main form's grid reloads and the fields reset to
                ' defaults with a new snapshot. The id is set to 0 for the next save made from
                ' this form.
                AppAccessors.Forms.GetMainParent().CarregarGridDados(AppAccessors.Forms.GetMainParent().dgList, False)
                PopulateDefaultVals()
                txtAlias.Focus()
                varProfile.SetProfileId(0)

            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnSaveClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveClose.Click
        Try
            If SaveRecord() Then
                ' Taking a new snapshot after the save makes the Close that follows see no changes
                ' and skip the prompt.
                SaveControlValues()
                btnCancel_Click(sender, e)
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnFormatHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFormatHelp.Click
        Dim varMessage = ""
        ' Each help line describes one of the characters accepted by txtFormat_KeyPress.
        varMessage &= ResourceHelper.GetLocalizedString(693, "A-definir um campo de Texto Alfanumérico (Letras e Dígitos).") & vbCrLf & vbCrLf
        varMessage &= ResourceHelper.GetLocalizedString(694, "C-definir um campo de Texto-Só Letras.") & vbCrLf & vbCrLf
        varMessage &= ResourceHelper.GetLocalizedString(695, "a-definir um campo de Texto-Só Dígitos.") & vbCrLf & vbCrLf
        varMessage &= ResourceHelper.GetLocalizedString(696, "n-definir um campo de Text-Valor Numérico") & vbCrLf & vbCrLf
        varMessage &= ResourceHelper.GetLocalizedString(697, "-(menos) definies um separador simplesmente mostrado como caráter e recepcionado como é visualizado." & _
                     vbCrLf & vbCrLf)

        zaldetiaMsgBox.Show(varMessage, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub
#End Region
#Region "Keyboard"
    Private Sub txtFormat_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFormat.KeyPress
        Try
            'pass-through for backspace
            If Asc(e.KeyChar) = Keys.Back Then
                Exit Sub
            End If
            'Any other keystrokes: allow only the legal characters AaCcn-
            Select Case e.KeyChar
                Case "A"c
                Case "C"c
                Case "a"c
                Case "n"c
                Case "-"c
                Case "c"c
                Case Else
                    e.Handled = True
            End Select
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

#End Region

#End Region

End Class
