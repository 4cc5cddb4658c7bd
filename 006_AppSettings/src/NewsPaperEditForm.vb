' Provides a modal dialog for creating or editing one newspaper record held in an ItemRecord. The
' caller sets Mode and passes a record ID through ShowForRecord; the Load handler then reads both
' to pick the title and, when editing, fill the fields. The loaded text is copied into each text
' box's Tag as a baseline. DataChanged and the rename test compare against that baseline to decide
' whether to prompt on close and whether to check for a duplicate name. Saving validates the name,
' checks for duplicates, copies the fields into the record and calls Save.
Imports App.Core
Imports App.Localization

Public Class NewsPaperEditForm

    ''' <summary>
    ''' Identifies the record to edit. A value of 0 means there is no existing record, and it always
    ''' forces the duplicate-name check on save.
    ''' </summary>
    Private iNewsPaperID As Integer
    Private oNewsPaper As ItemRecord
    ''' <summary>
    ''' Read in formLoad: 0 shows the new-record title and keeps the Save button, while any other
    ''' value shows the edit title, hides Save and loads the record through fillFields.
    ''' </summary>
    Private iMode As Integer = 0
    Private bFormCompletelyReady As Boolean

#Region "Member Methods"

    Public Property Mode() As Integer
        Get
            Return iMode
        End Get
        Set(ByVal value As Integer)
            iMode = value
        End Set
    End Property

    ''' <summary>
    ''' Mode and the ID must both be set before ShowDialog, because the Load handler reads them
    ''' while the modal dialog is opening.
    ''' </summary>
    Public Sub ShowForRecord(Optional ByVal iNewsPaperID As Integer = 0)
        Me.iNewsPaperID = iNewsPaperID
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Returns False when Load fails or anything throws, and formLoad then closes the form.
    ''' </summary>
    Private Function fillFields() As Boolean
        Try
            With oNewsPaper
                .ItemId = iNewsPaperID
                ' Names
                If .Load() Then
                    txtNewsPaperName.Text = .ItemName
                    txtDescription.Text = .ItemNote

                    chkActive.Checked = .IsActive

                    ' Takes the loaded values as the baseline, so the closing prompt only fires
                    ' for edits made afterwards.
                    setValues()
                Else
                    Return False
                End If
            End With
            Return True
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function

    Private Sub clearFields()
        Try
            txtDescription.Text = ""
            txtNewsPaperName.Text = ""
            chkActive.CheckState = CheckState.Checked
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Each Tag holds the baseline text that DataChanged and the rename test in SaveObjectDetails
    ''' compare against.
    ''' </summary>
    Private Sub setValues()
        Try
            txtNewsPaperName.Tag = txtNewsPaperName.Text
            txtDescription.Tag = txtDescription.Text
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Only the two text boxes are compared, so toggling the Active checkbox alone does not trigger
    ''' the closing prompt.
    ''' </summary>
    Private Function DataChanged() As Boolean
        Try
            ' Compare the current value with the  modified value
            If txtDescription.Tag <> txtDescription.Text Or txtNewsPaperName.Tag <> txtNewsPaperName.Text Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function

    Private Function checkDuplication() As Boolean
        Try
            ' The name is trimmed before the lookup, so leading and trailing spaces do not hide a
            ' match.
            If oNewsPaper.Exists(Trim(txtNewsPaperName.Text)) Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(850, ProcessMemoryHelper.ResolveName(50892)) & ProcessMemoryHelper.ResolveName(50896) & ResourceHelper.GetLocalizedString(851, ProcessMemoryHelper.ResolveName(50900)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
            Return True
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function

    Private Function SaveObjectDetails() As Boolean
        Try
            ' Validations
            ' If Name not defined
            If Trim(txtNewsPaperName.Text).Length = 0 Then
                ' Focus on Name
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(852, ProcessMemoryHelper.ResolveName(50904)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtNewsPaperName.Focus()
                Return False
            End If
            ' Check duplication
            If iNewsPaperID = 0 OrElse StrComp(Trim(txtNewsPaperName.Text), Trim(CStr(txtNewsPaperName.Tag)), CompareMethod.Text) <> 0 Then
                If Not checkDuplication() Then
                    Return False
                End If
            End If

            ' Any exception from assignment or Save is logged and returned as False, which callers
            ' treat the same as a failed validation.
            With oNewsPaper
                .ItemId = iNewsPaperID
                ' Names
                .ItemName = Trim(txtNewsPaperName.Text)
                ' Description
                .ItemNote = Trim(txtDescription.Text)
                ' Active
                .IsActive = chkActive.CheckState
                ' Save Object
                .Save()
            End With
            Return True
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function

#End Region

#Region "Form Event Handlers"
    Private Sub formActivated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.BringToFront()
    End Sub

    Private Sub formclosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            Dim iResponse As Integer
            Dim sMsg As String = ""
            If DataChanged() Then
                sMsg = ResourceHelper.GetLocalizedString(531, ProcessMemoryHelper.ResolveName(50908))
                ' No is the default button. Yes saves and keeps the form open if the save fails.
                ' No closes and discards the edits. Cancel keeps the form open.
                iResponse = zaldetiaMsgBox.Show(sMsg, GlobalState.MessageTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)
                If iResponse = DialogResult.Yes Then
                    ' Save the data only if user presses Yes
                    If Not SaveObjectDetails() Then
                        e.Cancel = True
                    End If
                ElseIf iResponse <> DialogResult.No Then
                    e.Cancel = True
                End If
            End If
            If Not e.Cancel Then
                ' The record is released only when closing actually proceeds, so a cancelled close
                ' keeps it available for a later save.
                oNewsPaper = Nothing
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub formLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = My.Forms.FloorPlanForm.Icon
            AllowFormChrome = GlobalState.IsInitialized
            ' Variable Initialization
            oNewsPaper = New ItemRecord
            bFormCompletelyReady = False
            ' Assign GotFocus Handles
            AssignGotFocusHandle()
            ' Clear Fields
            clearFields()
            ' set Original Values for comparison
            setValues()
            ' Form Mode
            If iMode = 0 Then
                hdrTitle.Text = ResourceHelper.GetLocalizedString(853, ProcessMemoryHelper.ResolveName(50912))
            Else
                hdrTitle.Text = ResourceHelper.GetLocalizedString(854, ProcessMemoryHelper.ResolveName(50916))
                btnSave.Visible = False
                ' When the record cannot be loaded, the form closes during its own Load instead of
                ' showing empty fields.
                If Not fillFields() Then Me.Close()
            End If
            bFormCompletelyReady = True
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Button Click Handlers"
    ' Save
    Private Sub saveClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            ' After a successful save, the list form's grid is reloaded and the fields are cleared
            ' so another entry can be typed straight away.
            If SaveObjectDetails() Then
                ' Reload the Object List
                AppAccessors.Forms.GetNewsPaperList().reLoadObjectsListView(AppAccessors.Forms.GetNewsPaperList().dgList, False)
                ' Clear Fields
                clearFields()
                ' Set focus at Name
                txtNewsPaperName.Focus()
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ' Save and Exit
    Private Sub saveExitClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveClose.Click
        Try
            If SaveObjectDetails() Then
                ' Resets the baseline to the saved text so the closing handler sees no changes and
                ' does not prompt a second time.
                setValues()
                ' Close Form
                btnCancel_Click(sender, e)
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ' Cancel
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

#End Region

#Region "Got Focus Handlers"
    Private Sub AssignGotFocusHandle()
        ' Selects the whole name on focus so typing replaces it. The handler is attached each time
        ' Load runs.
        AddHandler txtNewsPaperName.GotFocus, AddressOf UiHelpers.SelectAllText
    End Sub

#End Region

End Class
