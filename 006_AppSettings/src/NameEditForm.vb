' A modal dialog for adding or editing one named record held in cStatus. ShowForRecord stores the
' record id and shows the form. Form_Load then builds the record and picks a mode: an id above
' zero loads that record and hides btnSave, while zero or less starts a blank entry. txtName.Tag
' keeps a trimmed baseline of the text, and HasChanges compares against it. Every save path goes
' through SaveData, which validates before saving. Form_Closing asks about unsaved edits before
' the form may close.
Imports ComponentFactory.Krypton.Toolkit
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Navigator
Imports System.Reflection
Imports ComponentFactory.Krypton.Ribbon
Imports System.Security.Principal
Imports System.ComponentModel
Imports App.Core
Imports App.Localization
Public Class NameEditForm

#Region " declarations"

    ''' <summary>
    ''' Must be set before ShowDialog, because Form_Load reads it to choose between edit mode (above
    ''' zero) and add mode.
    ''' </summary>
    Dim lCat As Integer

    ''' <summary>
    ''' Created in Form_Load, shared by the load, validate and save steps, and released in
    ''' Form_FormClosed.
    ''' </summary>
    Dim cStatus As Record4

#End Region

#Region "shared subs"

    Public Sub ShowForRecord(ByVal lCatLoad As Integer)
        lCat = lCatLoad
        ShowDialog()
    End Sub

#End Region

#Region "Functions"

    Private Sub SetHandlers()

        AddHandler txtName.GotFocus, AddressOf UiHelpers.SelectAllText

    End Sub

    ''' <summary>
    ''' Loads using the Id set in Form_Load, then resets the baseline so the loaded text does not
    ''' count as a change. It returns False on a failed load or an exception, and Form_Load then
    ''' closes the form.
    ''' </summary>
    Private Function FillData() As Boolean

        Try

            With cStatus
                If .Load() Then

                    txtName.Text = .Name

                    SetValues()

                    Return True

                Else
                    Return False
                End If
            End With

        Catch ex As Exception

            GlobalState.LogError(Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, ex.Message, "")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Resetting the baseline to an empty string means an untouched empty box is not treated as
    ''' unsaved.
    ''' </summary>
    Private Sub ClearControls()

        txtName.Text = ""

        txtName.MaxLength = 50

        SetValues()

    End Sub

    Private Sub SetValues()

        ' The baseline is trimmed but HasChanges compares the raw text. For example, with "Red"
        ' loaded, typing "Red " gives a text that differs from the tag, so closing will prompt.
        txtName.Tag = Trim(txtName.Text)

    End Sub

    Private Function HasChanges() As Boolean

        If txtName.Text <> txtName.Tag Then Return True

        Return False

    End Function

    Private Function Validation() As Boolean

        Try

            'text blank
            If Trim(txtName.Text) = "" Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(987, "Add a description."), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If

            'name not available
            With cStatus
                ' The name is assigned first because IsNameAvailable takes no argument and works
                ' on the record's current state.
                .Name = Trim(txtName.Text)
                If Not .IsNameAvailable() Then
                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(988, "Sorry,the status: <") & Trim(txtName.Text) & ResourceHelper.GetLocalizedString(989, "> is not available, maybe it has already been assigned."), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

                    ' Clearing also resets the baseline, so closing right after this message does
                    ' not ask to save the rejected name.
                    ClearControls()

                    Return False
                End If
            End With

            Return True

        Catch ex As Exception

            GlobalState.LogError(Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name.ToString, ex.Message, "")

        End Try

    End Function

    Private Function SaveData() As Boolean

        Try

            ' A failed validation returns False without saving, which cancels the close in
            ' Form_Closing and stops btnSaveClose from closing.
            If Not Validation() Then Return False

            With cStatus

                .Name = Trim(txtName.Text)

                Return .Save()

            End With

        Catch ex As Exception

            GlobalState.LogError(Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, ex.Message, "")

            Return False
        End Try

    End Function

    Private Sub Form_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        BringToFront()
    End Sub

    Private Sub Form_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed

        cStatus = Nothing

    End Sub

    Private Sub Form_Closing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

        Dim nResponse As Integer

        Dim sPrompt As String = ""

        Try

            ' Yes saves and cancels the close if the save fails. No closes and discards the edits.
            ' Cancel, or any other answer, keeps the form open. The default button is the second
            ' one, No.
            If HasChanges() Then

                sPrompt = ResourceHelper.GetLocalizedString(531, ProcessMemoryHelper.ResolveName(59320))

                nResponse = zaldetiaMsgBox.Show(sPrompt, GlobalState.MessageTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
                If nResponse = Windows.Forms.DialogResult.Yes Then

                    If Not SaveData() Then e.Cancel = True

                ElseIf nResponse <> Windows.Forms.DialogResult.No Then

                    e.Cancel = True

                End If

            End If

        Catch ex As Exception
            GlobalState.LogError(Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, ex.Message, "")

        End Try

    End Sub

    Private Sub Form_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        Try

            Icon = My.Forms.FloorPlanForm.Icon

            Me.AllowFormChrome = GlobalState.IsInitialized

            ' Id is set before FillData runs so that Load reads the requested record.
            cStatus = New Record4
            cStatus.Id = lCat

            SetHandlers()

            ClearControls()

            If lCat > 0 Then

                hdrTitle.Text = ResourceHelper.GetLocalizedString(990, ProcessMemoryHelper.ResolveName(59328))

                ' In edit mode the only way to save is btnSaveClose.
                btnSave.Visible = False

                If Not FillData() Then

                    ' A record that cannot be loaded closes the dialog instead of leaving a blank
                    ' editor open.
                    Close()

                    Exit Sub

                End If

            Else

                hdrTitle.Text = ResourceHelper.GetLocalizedString(991, ProcessMemoryHelper.ResolveName(59332))

            End If

        Catch ex As Exception

            GlobalState.LogError(Me.Name & "." & Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")

        End Try

    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click

        Try

            If SaveData() Then

                ClearControls()

                ' This puts Id back to zero, the value it holds in add mode, so the next name
                ' typed does not carry the Id of the one just saved.
                cStatus.Id = 0

                txtName.Focus()

            End If

        Catch ex As Exception
            GlobalState.LogError(Me.Name & "." & Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")

        End Try

    End Sub

    Private Sub btnSaveClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveClose.Click

        Try

            If SaveData() Then
                ' Resets the baseline to the current text so the closing check that follows sees no
                ' unsaved changes and does not prompt again.
                txtName.Tag = txtName.Text
                Close()
            End If

        Catch ex As Exception
            GlobalState.LogError(Me.Name & "." & Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")

        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        ' Closing still goes through Form_Closing, so unsaved text triggers the save prompt.
        Close()
    End Sub

#End Region

End Class
