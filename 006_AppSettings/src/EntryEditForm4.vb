' A modal dialog for creating or editing one execution-queue record, backed by an Account2 object,
' with a name, a description and an active checkbox. ShowForEntry stores the record ID, which the
' Load handler reads to choose new or edit mode. Edit mode fills the fields from the stored
' record. Each control's Tag holds a snapshot of its value, which IsDirty compares against when
' the form closes. The save buttons and the closing prompt all go through SaveQueue, which
' validates the input before writing.
Imports System.ComponentModel
Imports ELTETIX.Libraries
Imports App.Core
Partial Public Class EntryEditForm4

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
#Region "Declarations"
    Private ID As Integer
    Private eQueue As Account2
#End Region

#Region "Methods"

    ''' <summary>
    ''' The ID must be set before ShowDialog, because the Load handler reads it during ShowDialog.
    ''' Zero opens the dialog for a new record; any other value loads that record.
    ''' </summary>
    Public Sub ShowForEntry(ByVal eID As Integer)
        ID = eID
        ShowDialog()
    End Sub

    ''' <summary>
    ''' Returns False when the record cannot be loaded or an exception occurs, and the Load handler
    ''' then closes the form.
    ''' </summary>
    Private Function LoadQueue() As Boolean
        Try
            With eQueue
                If .Load() Then
                    txtName.Text = .AccountName
                    txtDescription.Text = .AccountNumber
                    chkActive.Checked = .Category
                    ' When the scalar query finds a type code greater than zero for this queue and
                    ' the box is already checked, the box is locked so it cannot be unchecked.
                    ' Otherwise it stays editable.
                    If DataAccess.GetIntScalar("QueueTypeCode", "ID_ExecQueue='" & ID & "'") > 0 Then
                        If chkActive.Checked Then chkActive.Enabled = False
                    Else
                        chkActive.Enabled = True
                    End If
                    ' The snapshot is taken after the loaded values are placed, so an unchanged
                    ' record does not count as dirty.
                    OriginalValues()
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

    Private Sub NewQueue()
        Try
            txtName.Text = ""
            txtDescription.Text = ""
            ' New records start checked, and the snapshot is retaken so these defaults do not
            ' count as an edit.
            chkActive.CheckState = CheckState.Checked
            OriginalValues()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Stores each control's current value in its Tag, giving IsDirty the baseline it compares
    ''' against.
    ''' </summary>
    Private Sub OriginalValues()
        Try
            txtName.Tag = txtName.Text
            txtDescription.Tag = txtDescription.Text
            chkActive.Tag = chkActive.CheckState
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Any difference between a control and its Tag snapshot, whether in the name, the description
    ''' or the checkbox state, counts as unsaved work.
    ''' </summary>
    Private Function IsDirty() As Boolean
        Try
            If txtName.Tag <> txtName.Text Or _
                txtDescription.Tag <> txtDescription.Text Or _
                chkActive.Tag <> chkActive.CheckState Then
                Return True
            End If
            Return False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' Rejects a blank or whitespace-only name, or a name that eQueue.IsUnique reports as already
    ''' taken, and moves focus back to the name box.
    ''' </summary>
    Private Function Validated() As Boolean
        Try
            If Trim(txtName.Text) = "" Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(633, "Diese Aufgabenwarteschlange muss einen Namen haben."), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtName.Focus()
                Return False
            Else
                With eQueue
                    .AccountName = txtName.Text
                    If Not .IsUnique() Then
                        zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(634, "Es gibt bereits eine Aufgabenwarteschlange mit diesem Namen."), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        txtName.Focus()
                        Return False
                    End If
                End With
            End If
            Return True
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function

    Private Function SaveQueue() As Boolean
        Try
            ' Nothing is written unless validation passes, so both save buttons and the closing
            ' prompt share the same checks.
            If Not Validated() Then Return False
            With eQueue
                .ID = ID
                ' The name and description are trimmed before they are saved, so surrounding
                ' spaces are not stored.
                .AccountName = Trim(txtName.Text)
                .AccountNumber = Trim(txtDescription.Text)
                .Category = chkActive.CheckState
                Return .Save()
            End With
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function

#End Region

#Region "Events"

    Private Sub EntryEditForm4_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        BringToFront()
    End Sub

    Private Sub EntryEditForm4_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            Dim sMessage As String = ""
            If IsDirty() Then
                sMessage = ResourceHelper.GetLocalizedString(531, "Es wurden Daten gegeneber der gespeicherten Version dieses Datensatzes geändert. Sollen die Daten in die Datenbank gespeichert werden?")
                ' No is the default button. Yes closes only if the save succeeds, No discards the
                ' changes, and Cancel keeps the form open.
                Select Case zaldetiaMsgBox.Show(sMessage, GlobalState.MessageTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)
                    Case MsgBoxResult.Yes
                        If Not SaveQueue() Then e.Cancel = True
                    Case MsgBoxResult.No
                        'don't save
                    Case Else
                        e.Cancel = True
                End Select
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub EntryEditForm4_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Icon = My.Forms.FloorPlanForm.Icon
            AllowFormChrome = GlobalState.IsInitialized
            If Common.GetDPI(Me) > 96 Then
                hdrTitle.StateCommon.Content.Padding = New Padding(-1, -2, -1, -2)
            End If
            txtName.MaxLength = 50
            txtDescription.MaxLength = 512
            ' The fields are reset to new-record defaults first. In edit mode, LoadQueue then
            ' overwrites them with the stored values.
            eQueue = New Account2()
            eQueue.ID = ID
            AddFocusHandlers()
            NewQueue()
            If ID = 0 Then
                hdrTitle.Text = ResourceHelper.GetLocalizedString(718, "Neue Aufgabenwarteschlange")
            Else
                hdrTitle.Text = ResourceHelper.GetLocalizedString(719, "Aufgebenwarteschlange bearbeiten")
                ' In edit mode only Save and Close remains, because the plain save button resets
                ' the form for another new entry.
                btnSave.Visible = False
                If Not LoadQueue() Then Close()
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            If SaveQueue() Then
                ' Refreshes the grid on the queue list form so the new entry appears there, then
                ' clears the fields for the next entry.
                AppAccessors.Forms.GetExecutionQueues().DataGrid(AppAccessors.Forms.GetExecutionQueues().dgList, False)
                NewQueue()
                txtName.Focus()
                eQueue.ID = 0
                GlobalState.LoadTrialDaysGrace()
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnSaveClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveClose.Click
        Try
            If SaveQueue() Then
                ' The snapshot is retaken before closing, so FormClosing sees no changes and does
                ' not prompt again.
                OriginalValues()
                btnCancel_Click(sender, e)
                GlobalState.LoadTrialDaysGrace()
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub AddFocusHandlers()
        AddHandler txtName.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtDescription.GotFocus, AddressOf UiHelpers.SelectAllText
    End Sub

#End Region
End Class
