' A dialog that creates or edits one department held in a SecondaryRecord. ShowForEntry stores the
' key and opens the form modally, and the Load handler then builds the record, resets the controls
' and, for a positive key, fills them from the stored record. Each control's Tag keeps a baseline
' copy of its value, so the closing handler can detect edits and offer to save. Both save buttons
' and the closing prompt go through saveDepartment, which first runs validateForm and then writes
' the trimmed fields into the record.
Imports zaldetiaMessageBox
Imports App.Core

Public Class EntryEditForm2
    Private departmentRecord As SecondaryRecord
    Private departmentKey As Integer

    ''' <summary>
    ''' The key must be stored before ShowDialog because the Load handler reads it; a key of zero or
    ''' less opens a blank form for a new department.
    ''' </summary>
    Public Sub ShowForEntry(ByVal inDepartmentKey As Integer)
        departmentKey = inDepartmentKey
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Returns False when LoadReference reports failure or anything throws, and the Load handler
    ''' then closes the form.
    ''' </summary>
    Private Function loadDepartment() As Boolean
        Try
            With departmentRecord
                If .LoadReference() Then
                    txtAlias.Text = .GetLabel()
                    txtName.Text = .GetDescription()
                    txtDescription.Text = .GetNote()
                    ' Any nonzero kind shows as active; saveDepartment writes it back from the
                    ' check state.
                    chkActive.Checked = .GetKind() <> 0
                    ' Taking the baseline after filling means a freshly loaded record counts as
                    ' unchanged.
                    storeOriginalValues()
                    Return True
                Else
                    Return False
                End If
            End With
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Sets the length limits and blank defaults for a new entry, with Active checked. It then
    ''' takes a new baseline so an untouched blank form does not trigger the save prompt.
    ''' </summary>
    Private Sub clearForm()
        Try
            txtAlias.MaxLength = 5
            txtName.MaxLength = 50
            txtDescription.MaxLength = 512

            txtAlias.Text = ""
            txtName.Text = ""
            txtDescription.Text = ""

            chkActive.CheckState = CheckState.Checked

            storeOriginalValues()

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The Tag values are the baseline that hasChanges compares against. They must be refreshed
    ''' after every clear, load or successful save-and-close.
    ''' </summary>
    Private Sub storeOriginalValues()
        Try

            txtAlias.Tag = txtAlias.Text
            txtName.Tag = txtName.Text
            txtDescription.Tag = txtDescription.Text
            chkActive.Tag = chkActive.CheckState

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' True when any of the four controls differs from its Tag baseline; the closing handler uses
    ''' this to decide whether to ask about saving.
    ''' </summary>
    Private Function hasChanges() As Boolean
        Try
            If txtAlias.Text <> txtAlias.Tag Or _
                txtDescription.Text <> txtDescription.Tag Or _
                txtName.Text <> txtName.Tag Or _
                chkActive.CheckState <> chkActive.Tag Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function

    Private Function validateForm() As Boolean
        Try
            Dim errorList As String = ""

            ' Trimming makes a name of only spaces, such as "   ", count as empty.
            If Trim(txtName.Text) = "" Then
                errorList = ResourceHelper.GetLocalizedString(527, " Please enter a name.")
            End If

            ' Len returns a nonzero count for any message, which converts to True.
            If Len(errorList) Then
                errorList = ResourceHelper.GetLocalizedString(528, "We are unable to save your changes for the following reason(s):<br>") & _
                    "<br> " & errorList & "<br><br>" & _
                    ResourceHelper.GetLocalizedString(529, "Please make any necessary corrections and try again.")

                zaldetiaMsgBox.Show(errorList, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtName.Focus()
                Return False
            Else
                ' The label and trimmed name are pushed into the record before IsReferenceUnique,
                ' so the check runs against what the user typed.
                With departmentRecord
                    .SetLabel(Trim(txtAlias.Text))
                    .SetDescription(Trim(txtName.Text))
                    If Not .IsReferenceUnique() Then
                        zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(530, "This department name already exists, please try a different name"), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Return False
                    End If
                End With
            End If

            Return True
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' Nothing is written unless validation passes. The record's id comes from departmentKey and
    ''' the kind from the check state as a byte: Checked gives 1 and Unchecked gives 0.
    ''' </summary>
    Private Function saveDepartment() As Boolean
        Try
            If Not validateForm() Then
                Return False
            End If

            With departmentRecord
                .SetReferenceId(departmentKey)
                .SetLabel(Trim(txtAlias.Text))
                .SetDescription(Trim(txtName.Text))
                .SetNote(Trim(txtDescription.Text))
                .SetKind(CByte(chkActive.CheckState))
                Return .SaveReference()
            End With
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function

#Region "Event Handlers"
    Private Sub frmDeptDetail_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Runs only when something changed. Yes saves and keeps the form open if saving fails, No
    ''' closes without saving, and Cancel or any other answer keeps the form open. The default
    ''' button is the second one, No.
    ''' </summary>
    Private Sub frmDeptDetail_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim errorMsg As Integer
        Dim errorList As String = ""

        Try
            If hasChanges() Then
                errorList = ResourceHelper.GetLocalizedString(531, "You have made changes on this form.<br><br>Do you want to save your changes?")
                errorMsg = zaldetiaMsgBox.Show(errorList, GlobalState.MessageTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                Select Case errorMsg
                    Case MsgBoxResult.Yes
                        If Not saveDepartment() Then
                            e.Cancel = True
                        End If

                    Case MsgBoxResult.No
                    Case Else
                        e.Cancel = True
                End Select
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub frmDeptDetail_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Me.Icon = My.Forms.FloorPlanForm.Icon
            AllowFormChrome = GlobalState.IsInitialized

            ' Above 96 DPI, the header padding is narrowed.
            If ELTETIX.Libraries.Common.GetDPI(Me) > 96 Then
                hdrTitle.StateCommon.Content.Padding = New Padding(-1, -2, -1, -2)
            End If

            ' The record exists only from this point on, so loading, validating and saving all
            ' depend on Load having run.
            departmentRecord = New SecondaryRecord
            departmentRecord.SetReferenceId(departmentKey)

            UiHelpers.SetUppercase(txtAlias)

            setupForm()
            ' Clearing runs before loading, so MaxLength and the blank baseline are in place, and
            ' loadDepartment then overwrites both.
            clearForm()
            If departmentKey > 0 Then
                hdrTitle.Text = ResourceHelper.GetLocalizedString(535, "Edit Department Details")
                ' When editing, only Save and Close stays available.
                btnSave.Visible = False
                If Not loadDepartment() Then
                    Me.Close()
                    Return
                End If
            Else
                hdrTitle.Text = ResourceHelper.GetLocalizedString(536, "Enter New Department Information")
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Saves and keeps the dialog open for another entry: it refreshes the list form's grid, blanks
    ''' the controls and sets the record's id to 0.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        Try
            If saveDepartment() Then
                AppAccessors.MoreForms.GetListForm().ReloadDataGrid(AppAccessors.MoreForms.GetListForm().dgList, False)
                clearForm()
                departmentRecord.SetReferenceId(0)
                txtAlias.Focus()
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnSaveClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveClose.Click
        Try
            If saveDepartment() Then
                ' Resetting the baseline stops the closing handler from asking to save again.
                storeOriginalValues()
                Me.Close()
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Closing still passes through the FormClosing prompt whenever there are unsaved changes.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

#End Region
    ''' <summary>
    ''' Each text box selects all of its text when it gets focus, so typing replaces the old value.
    ''' </summary>
    Private Sub setupForm()
        AddHandler txtName.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtDescription.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtAlias.GotFocus, AddressOf UiHelpers.SelectAllText

    End Sub

End Class
