' Provides a modal dialog for creating or editing one Record, where a mode of 0 means a new record
' and any other value is the id of the record to edit. The Load handler builds the Record, clears
' the fields, and fills them from storage in edit mode. SaveFormSettings copies each control's
' value into its Tag, and isDirty compares against those copies to decide whether closing should
' ask about unsaved changes. SaveRecord runs isSiteValid first, then copies the trimmed fields
' into the Record and saves it.
Imports App.Core

Public Class EntryEditForm5

#Region "Private Variables"

    ''' <summary>
    ''' Set by ShowForRecord before the dialog opens: 0 means a new record, otherwise it is the
    ''' RecordId to load and save.
    ''' </summary>
    Private mode As Int32
    ''' <summary>
    ''' Created in the Load handler and shared by LoadRecord, isSiteValid and SaveRecord, so
    ''' validation edits this same instance before it is saved.
    ''' </summary>
    Private obj As Record
    Private cSiteID() As Byte = New Byte() {0, 0, 0, 0, 0, 0, 0, 0}

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Sets the mode first because the Load handler, which runs inside ShowDialog, reads it to
    ''' decide between new and edit.
    ''' </summary>
    Public Sub ShowForRecord(ByVal _mode As Int32)

        Me.mode = _mode
        Me.ShowDialog()

    End Sub

#End Region

#Region "Private Functions"

    ''' <summary>
    ''' Returns False when the Load call fails or throws, and the Load handler then closes the form.
    ''' </summary>
    Private Function LoadRecord() As Boolean
        Dim tSiteObj As Record

        Try
            tSiteObj = obj

            If tSiteObj.Load Then

                txtAlias.Text = tSiteObj.Title
                txtName.Text = tSiteObj.Description
                txtDescription.Text = tSiteObj.Remarks
                chkActive.Checked = tSiteObj.KindCode

                ' A record already flagged active can't be set back to inactive from this dialog.
                If chkActive.Checked Then
                    chkActive.Enabled = False
                End If

                ' Records the loaded values as the clean baseline, so opening and then closing
                ' without edits does not prompt.
                SaveFormSettings()

            Else
                'Fail silently
                LoadRecord = False
                Exit Function
            End If

            tSiteObj = Nothing

            LoadRecord = True
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            LoadRecord = False
        End Try

    End Function

    ''' <summary>
    ''' Resets the fields to a new, active entry and takes a new baseline, so a cleared form does
    ''' not count as dirty.
    ''' </summary>
    Private Sub NewRecord()

        Try
            txtAlias.Text = ""
            txtName.Text = ""
            txtDescription.Text = ""
            chkActive.CheckState = CheckState.Checked

            DetachHandlers()

            SaveFormSettings()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    Private Sub SaveFormSettings()

        Try
            ' Each Tag holds the value that isDirty compares against.
            txtAlias.Tag = txtAlias.Text
            txtName.Tag = txtName.Text
            txtDescription.Tag = txtDescription.Text
            chkActive.Tag = chkActive.CheckState
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    Private Function isDirty() As Boolean
        ' Uses Or rather than OrElse, so every comparison is evaluated; any single difference
        ' marks the form dirty.
        If txtAlias.Tag <> txtAlias.Text Or txtName.Tag <> txtName.Text Or txtDescription.Tag <> txtDescription.Text _
        Or chkActive.Tag <> chkActive.CheckState Then
            Return True
        End If
        Return False
    End Function

    Private Function isSiteValid() As Boolean
        Dim tSecurityObj As Record

        ' Trim makes a name of only spaces count as blank.
        If Trim(txtName.Text) = "" Then
            zaldetiaMsgBox.Show("Name Can Not Be Blank", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtName.Focus()
            Return False
        End If

        tSecurityObj = obj
        ' The untrimmed alias and name are written into the shared Record so IsNameFree checks the
        ' values as typed.
        tSecurityObj.Title = txtAlias.Text
        tSecurityObj.Description = txtName.Text

        If Not tSecurityObj.IsNameFree Then
            zaldetiaMsgBox.Show("Alias Can Not Be Blank", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtAlias.Focus()
            Return False
        End If

        tSecurityObj = Nothing

        Return True
    End Function

    Private Function SaveRecord() As Boolean
        Dim tGroupObj As Record

        Try

            If Not isSiteValid() Then
                Return False
            End If

            tGroupObj = obj

            ' The id always comes from mode, so a new record is saved with id 0.
            tGroupObj.RecordId = mode
            tGroupObj.Title = Trim(txtAlias.Text)
            tGroupObj.Description = Trim(txtName.Text)
            tGroupObj.Remarks = Trim(txtDescription.Text)
            ' The checkbox state is stored as its CheckState value.
            tGroupObj.KindCode = chkActive.CheckState

            Return tGroupObj.Save

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try

    End Function

#End Region

#Region "Event Procedures"

    Private Sub Form_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub
    Private Sub frmSecurityGroup_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim tYN As Integer
        Dim tMsg As String = ""

        Try
            If isDirty() Then
                tMsg = ResourceHelper.GetLocalizedString(531, PromptID4to8)
                tYN = zaldetiaMsgBox.Show(tMsg, GlobalState.MessageTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)
                'Do you want to save your changes?
                If tYN = 6 Then
                    If Not SaveRecord() Then
                        e.Cancel = True
                    End If
                ElseIf tYN = 7 Then
                Else
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    Private Sub frmSecurityGroup_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        Try
            Me.Icon = My.Forms.FloorPlanForm.Icon
            Me.AllowFormChrome = GlobalState.IsInitialized
            ' Above the standard 96 DPI, the header padding is tightened.
            If ELTETIX.Libraries.Common.GetDPI(Me) > 96 Then
                hdrTitle.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
            End If

            UiHelpers.SetUppercase(txtAlias)
            ' The limits are 5 characters for the alias, 50 for the name and 512 for the
            ' description.
            txtAlias.MaxLength = 5
            txtName.MaxLength = 50
            txtDescription.MaxLength = 512

            obj = New Record
            obj.RecordId = mode

            AttachHandlers()
            ' NewRecord runs in both modes, so edit mode starts from cleared fields before
            ' LoadRecord fills them.
            NewRecord()

            If mode = 0 Then
                hdrTitle.Text = LoadStringResource(StringsPrompts, 373)
            Else
                hdrTitle.Text = LoadStringResource(StringsPrompts, 375)
                ' Edit mode hides Save, which keeps the form open, and leaves Save and Close.
                btnSave.Visible = False
                If Not LoadRecord() Then
                    Me.Close()
                End If
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        Try
            If Not SaveRecord() Then
                Exit Sub
            End If

            ' Refreshes the list grid so the new record shows up before the form is cleared for
            ' the next entry.
            AppAccessors.Forms.GridBox.RawDataView(AppAccessors.Forms.GridBox.dgList, False)

            NewRecord()
            txtAlias.Focus()

            obj.RecordId = 0

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    Private Sub btnSaveClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveClose.Click

        Try
            If Not SaveRecord() Then
                Exit Sub
            End If

            ' Taking a new baseline after saving makes isDirty false, so the FormClosing prompt is
            ' not shown again.
            SaveFormSettings()

            Call btnCancel_Click(sender, e)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

#End Region

#Region "Attach Handlers"

    Private Sub AttachHandlers()

        AddHandler txtAlias.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtDescription.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtName.GotFocus, AddressOf UiHelpers.SelectAllText

    End Sub

#End Region

#Region "Detach Handlers"

    Private Sub DetachHandlers()

        Try

        Catch ex As Exception
            GlobalState.LogError(Me.Name & "->" & System.Reflection.MethodInfo.GetCurrentMethod().Name, ex.Message, "")
        End Try

    End Sub

#End Region

End Class
