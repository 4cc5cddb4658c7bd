' A dialog that creates or edits one record with an alias, name, description and active flag,
' stored through a TertiaryRecord. ShowForRecord stores the key and opens the form modally.
' Form_Load then builds the record, clears the fields and, for a positive key, loads the existing
' values. Each control's Tag holds a snapshot of the last loaded or saved values, so closing can
' detect unsaved edits and offer to save them. Saving validates the input, copies the fields into
' the record, and then either clears the form for another entry or closes it.
Imports ELTETIX.Libraries
Imports ComponentFactory.Krypton.Toolkit

Public Class AliasEditForm
    ''' <summary>
    ''' Created in Form_Load, so it is Nothing until the form has loaded.
    ''' </summary>
    Private _data As TertiaryRecord
    ''' <summary>
    ''' A positive value edits an existing record; zero or less starts a new one.
    ''' </summary>
    Private _key As Integer

#Region " Constructor "

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' The key must be stored before ShowDialog, because the Load event fires inside ShowDialog and
    ''' reads _key.
    ''' </summary>
    Public Sub ShowForRecord(ByVal Key As Integer)
        _key = Key
        Me.ShowDialog()
    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Loads the item chosen in Form_Load. It returns False if loading fails or throws, and
    ''' Form_Load then closes the form.
    ''' </summary>
    Private Function PopulateFields() As Boolean
        Try
            With _data
                If .LoadItem() Then
                    txtAlias.Text = .GetTitle()
                    txtName.Text = .GetSummary()
                    txtDescription.Text = .GetRemarks()
                    ' A nonzero rank checks the box. An active record is then locked here, so it
                    ' cannot be deactivated from this form.
                    chkActive.Checked = (.GetRank() <> 0)
                    If chkActive.Checked Then
                        chkActive.Enabled = False
                    End If
                    ' Makes the loaded values the baseline, so closing without edits does not
                    ' prompt.
                    SaveValues()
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

    Private Sub ResetFormFields()
        Try
            ' Limits the alias to 5 characters, the name to 50 and the description to 512.
            txtAlias.MaxLength = 5 : txtName.MaxLength = 50 : txtDescription.MaxLength = 512
            ' New entries default to active. SaveValues then makes this blank state the baseline.
            txtAlias.Text = "" : txtName.Text = "" : txtDescription.Text = "" : chkActive.CheckState = CheckState.Checked
            Me.SaveValues()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub SaveValues()
        Try
            txtAlias.Tag = txtAlias.Text : txtName.Tag = txtName.Text : txtDescription.Tag = txtDescription.Text : chkActive.Tag = chkActive.CheckState
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Compares each control with the snapshot stored in its Tag. Any difference means there are
    ''' unsaved edits.
    ''' </summary>
    Private Function ValuesHaveChanged() As Boolean
        If txtAlias.Text <> txtAlias.Tag Or _
            txtDescription.Text <> txtDescription.Tag Or _
            txtName.Text <> txtName.Tag Or _
            chkActive.CheckState <> chkActive.Tag _
            Then Return True
        Return False
    End Function

    Private Function ValidateFields() As Boolean
        Dim sMsg As String = ""

        ' The name is the only required field. It is trimmed first, so a name of only spaces
        ' counts as empty.
        If Trim(txtName.Text) = "" Then sMsg = ResourceHelper.GetLocalizedString(549, "Name")

        If Len(sMsg) Then
            sMsg = ResourceHelper.GetLocalizedString(528, "") & _
                        vbNewLine & _
                        sMsg & _
                        vbNewLine & _
                        ResourceHelper.GetLocalizedString(529, "")
            zaldetiaMsgBox.Show(sMsg, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtName.Focus()
            Return False
        End If

        ' Alias and name are copied into the record before IsItemUnique, so the uniqueness check
        ' sees the values being entered.
        With _data
            .SetTitle(Trim(txtAlias.Text))
            .SetSummary(Trim(txtName.Text))
            If Not .IsItemUnique() Then
                zaldetiaMsgBox.Show("", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
        End With

        Return True
    End Function

    ''' <summary>
    ''' Returns the result of SaveItem, or False if validation fails or an exception is thrown. The
    ''' callers keep the form open on False.
    ''' </summary>
    Private Function SaveData() As Boolean
        Try
            If Not ValidateFields() Then Return False

            With _data
                ' Every save takes its item number from _key. The Save button is hidden whenever
                ' _key is positive.
                .SetItemNumber(_key)
                .SetTitle(Trim(txtAlias.Text))
                .SetSummary(Trim(txtName.Text))
                .SetRemarks(Trim(txtDescription.Text))
                ' The check state becomes the rank: 1 for Checked and 0 for Unchecked.
                .SetRank(CByte(chkActive.CheckState))
                Return .SaveItem()
            End With
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function

#End Region

#Region " Event Handlers "

    Private Sub Form_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub Form_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Dim sMsg As String = ""
            If ValuesHaveChanged() Then
                sMsg = ResourceHelper.GetLocalizedString(531, "")
                ' The default button is No. Yes saves and cancels the close if the save fails. No
                ' closes and discards the edits. Cancel, or any other result, keeps the form open.
                Select Case zaldetiaMsgBox.Show(sMsg, GlobalState.MessageTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                    Case Windows.Forms.DialogResult.Yes
                        If Not SaveData() Then e.Cancel = True
                    Case Windows.Forms.DialogResult.No
                    Case Else
                        e.Cancel = True
                End Select
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Me.Icon = My.Forms.FloorPlanForm.Icon
            MyBase.AllowFormChrome = GlobalState.IsInitialized
            ' Above 96 DPI, the header's content padding is tightened.
            If Common.GetDPI(Me) > 96 Then
                CType(hdrTitle.StateCommon, PaletteTripleRedirect).Content.Padding = _
                    New Padding(-1, -2, -1, -2)
            End If


            _data = New TertiaryRecord

            _data.SetItemNumber(_key)

            ' The alias is forced to uppercase.
            UiHelpers.SetUppercase(txtAlias)
            AssignHandlers()
            ResetFormFields()

            If _key > 0 Then
                hdrTitle.Text = Replace("", "", GlobalState.PropertyUnitText)
                ' Edit mode offers only Save and Close. If the record cannot be loaded, the form
                ' closes at once.
                btnSave.Visible = False
                If Not PopulateFields() Then Me.Close()
            Else
                hdrTitle.Text = Replace("", "", GlobalState.PropertyUnitText)
            End If

            ChangeStyles()

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            If Me.SaveData() Then
                ' After a successful save, the list form's grid is refilled. The form is then
                ' cleared to a new baseline, ready for the next entry.
                App.Core.AppAccessors.MoreForms.GetListForm().FillList(App.Core.AppAccessors.MoreForms.GetListForm().dgList, False)
                ResetFormFields()
                _data.SetItemNumber(0)
                txtAlias.Focus()
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnSaveClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveClose.Click
        Try
            If Me.SaveData() Then
                ' Refreshes the baseline, so FormClosing finds no changes and does not prompt.
                Me.SaveValues()
                Me.Close()
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closing goes through FormClosing, so unsaved edits still raise the prompt.
        Me.Close()
    End Sub

    Private Sub AssignHandlers()
        ' Each text box selects all its text when it gets focus.
        AddHandler txtName.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtDescription.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtAlias.GotFocus, AddressOf UiHelpers.SelectAllText
    End Sub

    Private Sub ChangeStyles()
        Try
            ' Passes the window caption and header text through Replace with
            ' GlobalState.PropertyUnitText, after Form_Load has set the header.
            Me.Text = Replace(Me.Text, "", GlobalState.PropertyUnitText)
            hdrTitle.Text = Replace(hdrTitle.Text, "", GlobalState.PropertyUnitText)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

#End Region

End Class
