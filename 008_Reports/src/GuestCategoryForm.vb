' Provides a modal dialog that adds or edits one guest category record through an EntryEditor
' instance. The caller stores the record id with ShowForCategory. Form_Load then creates the
' editor, clears the fields, and either loads the existing record (id above zero) or leaves the
' form blank for a new one. Each input control keeps its last loaded or saved value in Tag, and
' HasChanges compares against those values to decide whether closing should offer to save.
' SaveRecord runs ValidateFields first, then copies the trimmed field values into the editor and
' returns the result of SaveEntry.
Imports ELTETIX.Libraries
Imports ComponentFactory.Krypton.Toolkit

Public Class GuestCategoryForm
    Inherits KryptonForm

    ''' <summary>
    ''' Created in Form_Load and shared by validation, loading and saving, so none of those can run
    ''' before the form has loaded.
    ''' </summary>
    Dim cls As EntryEditor
    Dim strFormName As String = Resources2.StringTable.GetString2(161432)
    ''' <summary>
    ''' Read by Form_Load, so it must be set before the form is shown; zero or a negative value
    ''' means a new record.
    ''' </summary>
    Dim iRecordID As Integer

    Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The id is stored before ShowDialog so that the Load handler sees it; the call blocks until
    ''' the form closes.
    ''' </summary>
    Public Sub ShowForCategory(ByVal ID As Integer)
        iRecordID = ID
        Me.ShowDialog()
    End Sub

    Private Sub ApplyEventHandlers()
        AddHandler txtName.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtDescription.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtAlias.GotFocus, AddressOf SalesHelpers.SelectAllText
    End Sub

    Private Sub InitializeFields()
        Try
            '************************
            '**  Initialize Field  **
            '************************
            txtAlias.MaxLength = 5
            txtName.MaxLength = 50
            txtDescription.MaxLength = 512

            txtAlias.Text = ""
            txtName.Text = ""
            txtDescription.Text = ""
            ' New records default to active; SetTags then records these blank values as the
            ' baseline, so a fresh form reports no changes.
            chkActive.CheckState = CheckState.Checked

            SetTags()

        Catch ex As Exception
            Dim ShowMessage As String = strFormName & Resources2.StringTable.GetString2(161436)  'InitializeFields
            AppState.HandleError(ShowMessage, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Tag holds the baseline that HasChanges compares against, so this must run after every load
    ''' or successful save, otherwise closing would prompt again for data already stored.
    ''' </summary>
    Private Sub SetTags()
        'set new tags
        Try
            txtAlias.Tag = txtAlias.Text
            txtName.Tag = txtName.Text
            txtDescription.Tag = txtDescription.Text
            chkActive.Tag = chkActive.CheckState
        Catch ex As Exception
            Dim ShowMessage As String = strFormName & Resources2.StringTable.GetString2(161440)  'SetTags
            AppState.HandleError(ShowMessage, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Or does not short-circuit, so all four comparisons are evaluated; any single difference
    ''' returns True. The check box compares its CheckState with the CheckState stored in its Tag.
    ''' </summary>
    Private Function HasChanges() As Boolean
        'check for changed...
        If txtAlias.Text <> txtAlias.Tag Or txtDescription.Text <> txtDescription.Tag Or txtName.Text <> txtName.Tag Or chkActive.CheckState <> chkActive.Tag Then
            Return True
        End If
        Return False
    End Function

    Private Function ValidateFields() As Boolean
        'Check the fields...
        Dim strMsg As String = ""
        Dim strTmp As String
        ' Only the name is required; a blank or whitespace-only name fills strMsg, and a non-zero
        ' Len then shows the warning. Alias and description may be empty.
        If Trim(txtName.Text) = "" Then strMsg = Replace(Resources2.StringTable.GetString2(161444), Resources2.StringTable.GetString2(161448), AppState.AppName)
        If Len(strMsg) Then
            strMsg = Localizer.GetText(314, Resources2.StringTable.GetString2(161452)) _
                   & Resources2.StringTable.GetString2(161456) _
                   & strMsg _
                   & Resources2.StringTable.GetString2(161460) _
                   & Localizer.GetText(113, Resources2.StringTable.GetString2(161464))
            zaldetiaMsgBox.Show(strMsg, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Return False
        End If

        ' Alias and name are pushed into the editor before IsNameAvailable so the uniqueness check
        ' runs against the values about to be saved.
        With cls
            .Label = Trim(txtAlias.Text)
            .Note = Trim(txtName.Text)

            'Is Unique
            If Not .IsNameAvailable() Then
                strTmp = Replace(Resources2.StringTable.GetString2(161468), Resources2.StringTable.GetString2(161472), AppState.MessageTokenOne)
                zaldetiaMsgBox.Show(strTmp, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Return False
            End If
        End With

        Return True
    End Function

    Private Function SaveRecord() As Boolean
        Try
            If Not ValidateFields() Then Return False

            'Else fields have data... do the save...
            With cls
                .EntryId = iRecordID
                .Label = Trim(txtAlias.Text)
                .Note = Trim(txtName.Text)
                .Code = Trim(txtDescription.Text)
                ' IIf returns an Object that is converted to Boolean here; Checked gives True,
                ' while Unchecked or Indeterminate give False.
                .IsEnabled = IIf(chkActive.CheckState = CheckState.Checked, True, False)
                ' The editor's save result is passed straight back; an exception is reported and
                ' turned into False, so callers leave the form open.
                Return .SaveEntry()

            End With
        Catch ex As Exception
            Dim ShowMessage As String = strFormName & Resources2.StringTable.GetString2(161476)  'SaveRecord
            AppState.HandleError(ShowMessage, ex.Message, "")
            Return False
        End Try
    End Function

    Private Sub SetStrings()
        Try
            'Set Strings
            Me.Text = Replace(Me.Text, Resources2.StringTable.GetString2(161480), AppState.MessageTokenOne)
            hgGuestCategory.Text = Replace(hgGuestCategory.Text, Resources2.StringTable.GetString2(161484), AppState.MessageTokenOne)
        Catch ex As Exception
            Dim ShowMessage As String = strFormName & Resources2.StringTable.GetString2(161488)  'SetStrings
            AppState.HandleError(ShowMessage, ex.Message, "")
        End Try
    End Sub

    Private Function LoadRecord() As Boolean
        Try
            With cls
                If .LoadEntry() Then 'gets the record....
                    txtAlias.Text = .Label()
                    txtName.Text = .Note()
                    txtDescription.Text = .Code()
                    If .IsEnabled() Then
                        chkActive.CheckState = CheckState.Checked
                    Else
                        chkActive.CheckState = CheckState.Unchecked
                    End If
                    ' Once an existing record loads as active, the box is disabled, so an active
                    ' category cannot be deactivated here, while an inactive one can still be
                    ' reactivated.
                    If chkActive.Checked Then chkActive.Enabled = False
                    ' Tags are reset after filling so the loaded values count as unchanged.
                    SetTags()
                    Return True
                Else
                    Return False
                End If
            End With

        Catch ex As Exception
            Dim ShowMessage As String = strFormName & Resources2.StringTable.GetString2(161492)  'LoadRecord
            AppState.HandleError(ShowMessage, ex.Message, "")
            Return False
        End Try
    End Function

    Private Sub GuestCategoryForm_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub GuestCategoryForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Dim strMsg As String = ""
            Dim dResult As DialogResult
            ' Yes saves and cancels the close if the save fails; No closes without saving; Cancel,
            ' or dismissing the box, keeps the form open.
            If (HasChanges()) Then
                strMsg = Localizer.GetText(114, Resources2.StringTable.GetString2(161496))
                dResult = zaldetiaMsgBox.Show(strMsg, AppState.AppTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                If dResult = Windows.Forms.DialogResult.Yes Then
                    If Not SaveRecord() Then e.Cancel = True
                ElseIf dResult = Windows.Forms.DialogResult.No Then
                    Exit Sub
                Else
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            Dim ShowMessage As String = strFormName & Resources2.StringTable.GetString2(161500)  'GuestCategoryForm_FormClosing
            AppState.HandleError(ShowMessage, ex.Message, "")
        End Try
    End Sub

    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            '************************
            '**  Set the form icon **
            Me.Icon = My.Forms.TapeChartForm.Icon

            '************************
            '** Set the form chrome **
            Me.AllowFormChrome = AppState.allowFormChrome
            '************************
            '*** Adjust the group header padding on high DPI **
            If Common.GetDPI(Me) > 96 Then
                ' On displays above the standard 96 DPI, the group header's content and button
                ' padding are replaced with these values.
                hgGuestCategory.StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
                hgGuestCategory.StateCommon.HeaderPrimary.ButtonPadding = New Padding(-1, -2, -1, -2)
            End If

            '***************************
            '**  Initialize variables **
            '***************************
            cls = New EntryEditor
            ' The id is copied into the editor before LoadRecord runs, so LoadEntry works on the
            ' requested record.
            cls.EntryId = iRecordID

            '************************************
            '**  Set the alias to upper case  **
            '************************************
            SalesHelpers.SetUpperCaseMode(txtAlias)
            ApplyEventHandlers()
            '***************************
            '**  Initialize Field  **
            '***************************
            InitializeFields()
            '****************************
            '**  Set strings manually  **
            '****************************
            SetStrings()

            ' A positive id means edit mode. Save without closing is hidden, leaving Save and
            ' Close, and if the record cannot be loaded the form closes at once.
            If iRecordID > 0 Then
                hgGuestCategory.ValuesPrimary.Heading = Replace(Resources2.StringTable.GetString2(161504), Resources2.StringTable.GetString2(161508), AppState.MessageTokenOne)
                btnSave.Visible = False
                If Not LoadRecord() Then
                    Me.Close()
                    Exit Sub
                End If

            Else
                hgGuestCategory.ValuesPrimary.Heading = Replace(Resources2.StringTable.GetString2(161512), Resources2.StringTable.GetString2(161516), AppState.MessageTokenOne)
            End If

        Catch ex As Exception
            Dim ShowMessage As String = strFormName & Resources2.StringTable.GetString2(161520)  'Form_Load
            AppState.HandleError(ShowMessage, ex.Message, "")
        End Try
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            If SaveRecord() Then
                ' After a successful save the form is reset for the next entry: fields and tags
                ' are cleared, and EntryId returns to 0, matching the add mode in which this
                ' button is visible.
                InitializeFields()
                cls.EntryId = 0
                txtAlias.Focus()
                ' Refreshes the grid on the guest list form by passing its grid, its select-all
                ' check box and 0 to the editor.
                cls.ConfigureResultsGrid(My.Forms.GuestListForm.dgList, My.Forms.GuestListForm.chkAll, 0) ' refresh List
            End If
        Catch ex As Exception
            Dim ShowMessage As String = strFormName & Resources2.StringTable.GetString2(161524)  'btnSave_Click
            AppState.HandleError(ShowMessage, ex.Message, "")
        End Try
    End Sub

    Private Sub btnSaveClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveClose.Click
        Try
            If SaveRecord() Then
                ' Tags are reset before Close so FormClosing finds no changes and does not prompt
                ' a second time.
                SetTags()
                Me.Close()
            End If
        Catch ex As Exception
            Dim ShowMessage As String = strFormName & Resources2.StringTable.GetString2(161528)  'btnSaveClose_Click
            AppState.HandleError(ShowMessage, ex.Message, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Close raises FormClosing, so unsaved edits still trigger the save prompt.
        Me.Close()
    End Sub

End Class
