Imports ZALDETIA.Language
Imports ZALDETIA.DatabaseGlobals
Imports ZALDETIA.LoggingGlobals
Imports ZALDETIA.DocumentManagement
Imports ZALDETIA.DatabaseLayer

''' <summary>
''' Add/edit dialog for one task record. A zero ID means insert, and any other value loads that
''' record for editing.
''' </summary>
Public Class HouseKeepingTaskForm

    Private _strModule As String = GetType(HouseKeepingTaskForm).Name
    Private _intHouseKeepingTaskIn As Integer
    Private _objWork As DocumentRecord

    ''' ********************************************************************************
    ''' <Summary>
    ''' 		Our constructor
    ''' </Summary>
    ''' <remarks>
    ''' </remarks>
    ''' ********************************************************************************
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _strModule = GetType(HouseKeepingTaskForm).Name
    End Sub

    ''' ********************************************************************************
    ''' <Summary>
    ''' 		Call us and pass our HouseKeepingTask ID or 0 if its an Insert operation.  
    ''' </Summary>
    ''' <remarks>
    ''' </remarks>
    '''********************************************************************************
    Public Sub ShowForTask(ByVal sintHouseKeepingTaskId As Integer)
        ' OnLoad reads this ID, so it must be set before ShowDialog raises Load. Zero means
        ' insert, and any other value means edit.
        _intHouseKeepingTaskIn = sintHouseKeepingTaskId
        ' The call is modal and returns only after the form has closed.
        Me.ShowDialog()
    End Sub

    ''' ********************************************************************************
    ''' <Summary>
    ''' 		Called when we really want to load the fields
    ''' </Summary>
    ''' <remarks>
    ''' </remarks>
    '''********************************************************************************
    Private Function LoadFields() As Boolean
        Dim booFound As Boolean

        Try
            With _objWork
                ' Call our FD layer to try to read this record
                booFound = .Load()

                ' Did we have success reading the Db?
                If (booFound = True) Then
                    ' Start populating the fields
                    txtHouseKeepingTaskName.Text = .DocumentName
                    ' Description holds the time as "HH:MM", as SaveData writes it, so "07:30"
                    ' gives hour 7 and minute 30. With no colon the second index throws,
                    ' LoadFields returns False and OnLoad closes the form. A part outside 0-23 or
                    ' 0-59 also throws when assigned to the spinner.
                    nduHour.Value = Split(.Description, ":", -1, CompareMethod.Binary)(0)
                    nduMinute.Value = Split(.Description, ":", -1, CompareMethod.Binary)(1)

                    ' Load our values for checking later for dirty data
                    LoadOldValues()
                Else
                    Return False
                End If
            End With

            Return True

        Catch ex As Exception
            AppState.HandleError(_strModule & conMethodBefore, ex.Message, "")
            Return False
        End Try
    End Function

    ''' ********************************************************************************
    ''' <Summary>
    ''' 		Initializes the fields
    ''' </Summary>
    ''' <remarks>
    ''' </remarks>
    '''********************************************************************************
    Private Sub InitializeFields()
        Try
            ' Wipe out any fields for this entity
            txtHouseKeepingTaskName.Text = ""


            nduHour.Value = 0
            nduMinute.Value = 0


            ' Hidden spinners still feed SaveData, so the reset 00:00 is what gets saved when they
            ' are hidden.
            If AppState.ShowTimeFields Then
                lblHouseKeepingTime.Visible = True
                nduHour.Visible = True
                nduMinute.Visible = True


            Else
                lblHouseKeepingTime.Visible = False
                nduHour.Visible = False
                nduMinute.Visible = False

            End If

            ' Load our values for checking later for dirty data
            LoadOldValues()

        Catch ex As Exception
            AppState.HandleError(_strModule & conMethodBefore, ex.Message, "")
        End Try
    End Sub

    ''' ********************************************************************************
    ''' <Summary>
    ''' 		Remembers the names so that we can tell if they have changed.
    ''' </Summary>
    ''' <remarks>
    ''' </remarks>
    '''********************************************************************************
    Private Sub LoadOldValues()
        Try
            ' Load from our fields into the control tags
            txtHouseKeepingTaskName.Tag = txtHouseKeepingTaskName.Text
            ' The tags keep the loaded values. CheckIfDirty compares the controls against them, so
            ' this must run after every load, reset or save.
            nduHour.Tag = nduHour.Value
            nduMinute.Tag = nduMinute.Value

        Catch ex As Exception
            AppState.HandleError(_strModule & conMethodBefore, ex.Message, "")
        End Try
    End Sub

    ''' ********************************************************************************
    ''' <Summary>
    ''' 		Checks to see if any fields have been changed and returns that
    '''     so we can prompt the user
    ''' </Summary>
    ''' <remarks>
    ''' </remarks>
    '''********************************************************************************
    Private Function CheckIfDirty() As Boolean
        ' Or, not OrElse, is used here, so all three fields are always compared.
        Try
            ' Check if any names or attributes have changed out from
            ' underneath us
            If txtHouseKeepingTaskName.Tag <> txtHouseKeepingTaskName.Text Or nduHour.Tag <> nduHour.Value Or nduMinute.Tag <> nduMinute.Value Then
                ' Something got changed so let them know
                Return True
            End If
            ' If we get here, the we did not find anything whacked out
            Return False

        Catch ex As Exception
            AppState.HandleError(_strModule & conMethodBefore, ex.Message, "")
            Return False
        End Try
    End Function

    ''' ********************************************************************************
    ''' <Summary>
    ''' 		Validates the entered data before it is saved
    ''' </Summary>
    ''' <remarks>
    ''' </remarks>
    '''********************************************************************************
    Private Function CheckFields() As Boolean
        Try

            If Trim(txtHouseKeepingTaskName.Text) = "" Then
                zaldetiaMsgBox.Show(MessageCatalog.GetLanguageConstant(679, ""), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                txtHouseKeepingTaskName.Focus()
                Return False
            End If

            'Check for a valid HouseKeepingTask with the entered HouseKeepingTaskName
            With _objWork
                .DocumentName = Trim(txtHouseKeepingTaskName.Text)

                If .IsUnique = False Then
                    zaldetiaMsgBox.Show(MessageCatalog.GetLanguageConstant(680, ""), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    txtHouseKeepingTaskName.Focus()
                    Return False
                End If
            End With

            Return True

        Catch ex As Exception
            ' A caught error falls through to the function's default of False, so the save is
            ' blocked.
            AppState.HandleError(_strModule & conMethodBefore, ex.Message, "")
        End Try
    End Function

    ''' ********************************************************************************
    ''' <Summary>
    ''' 		Validates and saves the entered data
    ''' </Summary>
    ''' <remarks>
    ''' </remarks>
    '''********************************************************************************
    Private Function SaveData() As Boolean
        Try
            ' Validate all the data before we try to save it
            If CheckFields() = False Then
                Return False
            End If

            With _objWork
                ' The ID comes from the value passed to ShowForTask on every save, not from the
                ' record's current DocumentId.
                .DocumentId = _intHouseKeepingTaskIn
                .DocumentName = Trim(txtHouseKeepingTaskName.Text)
                .IsArchived = chkTaskApply.CheckState
                ' Format "00" pads each part, so hour 7 and minute 5 give "07", the separator,
                ' then "05". LoadFields splits on ":", so this separator must stay in step with
                ' it.
                .Description = Trim(Format(nduHour.Value, "00")) & Seperator_Colon & Trim(Format(nduMinute.Value, "00"))


                Return .Save
            End With

        Catch ex As Exception
            AppState.HandleError(_strModule & conMethodBefore, ex.Message, "")
            Return False
        End Try
    End Function

    ''' ********************************************************************************
    ''' <Summary>
    ''' 		Selects the whole content of the name field when it gets the focus
    ''' </Summary>
    ''' <remarks>
    ''' </remarks>
    '''********************************************************************************
    Private Sub WireUpFocus()
        AddHandler txtHouseKeepingTaskName.GotFocus, AddressOf SalesHelpers.SelectAllText
    End Sub

    ''' ********************************************************************************
    ''' <Summary>
    ''' 		Brings the form to the front when it is activated
    ''' </Summary>
    ''' <remarks>
    ''' </remarks>
    '''********************************************************************************
    Private Sub OnActivated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    ''' ********************************************************************************
    ''' <Summary>
    ''' 		Prompts to save unsaved changes when the form closes
    ''' </Summary>
    ''' <remarks>
    ''' </remarks>
    '''********************************************************************************
    Private Sub OnFormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Dim strMessage As String = ""
            Dim intRetCode As Integer

            'Dont prompt on save if security level is at 8
            If CheckIfDirty() = True Then

                ' Users at level 8 or more close without a prompt, and any changes are dropped.
                ' CheckSecurity uses the same threshold of 8, so keep the two in step.
                If Not (DatabaseModule.QueryInt(_strModule, "OnFormClosing") >= 8) Then

                    strMessage = MessageCatalog.GetLanguageConstant(114, "")

                    intRetCode = zaldetiaMsgBox.Show(strMessage, AppState.AppTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

                    ' Yes saves first, and a failed save keeps the form open. No closes without
                    ' saving. Cancel, or any other result, keeps the form open.
                    If intRetCode = Windows.Forms.DialogResult.Yes Then
                        If SaveData() = False Then
                            ' Cancel the close if we get a problem with our save
                            e.Cancel = True
                            Exit Sub
                        End If
                    ElseIf intRetCode <> Windows.Forms.DialogResult.No Then
                        e.Cancel = True
                        Exit Sub
                    End If
                End If
            End If

        Catch ex As Exception
            AppState.HandleError(_strModule & conMethodBefore, ex.Message, "")
        End Try
    End Sub

    ''' ********************************************************************************
    ''' <Summary>
    ''' 		Routine to handle sprucing this form up
    ''' </Summary>
    ''' <remarks>
    ''' </remarks>
    '''********************************************************************************
    Private Sub OnLoad(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            ' Get our form icon
            Me.Icon = My.Forms.TapeChartForm.Icon
            AllowFormChrome = AppState.allowFormChrome

            ' Wire up the focus handling 
            WireUpFocus()

            txtHouseKeepingTaskName.MaxLength = 50

            ' Tell us what to do next
            _objWork = New DocumentRecord
            ' LoadFields calls Load with no arguments, so the ID must be set on the record before
            ' that call.
            _objWork.DocumentId = _intHouseKeepingTaskIn

            ' Initialize all our fields
            InitializeFields()

            ' Branch off on whether this is a find or an insert
            If (_intHouseKeepingTaskIn = 0) Then
                ' This is an insert function so set us up for that
                hdrTitle.Text = MessageCatalog.GetLanguageConstant(681, "")
                ' The box is shown only on insert. SaveData writes its state to IsArchived in both
                ' modes.
                chkTaskApply.Visible = True
                Me.Height = 180
                nduHour.Value = 0
                nduMinute.Value = 0
            Else
                ' This is a "Find" function
                hdrTitle.Text = MessageCatalog.GetLanguageConstant(682, "")
                chkTaskApply.Visible = False
                'Set my flag and disable the ability to save or save and new

                btnSave.Visible = False
                ' Closing from Load still raises FormClosing. InitializeFields has already stored
                ' the baseline, so nothing is dirty and no prompt appears.
                If LoadFields() = False Then
                    Me.Close()
                End If
            End If

            CheckSecurity()

        Catch ex As Exception
            AppState.HandleError(_strModule & conMethodBefore, ex.Message, "")
        End Try
    End Sub

    ''' ********************************************************************************
    ''' <Summary>
    ''' 		Wire up the save button on the toolbar
    ''' </Summary>
    ''' <remarks>
    ''' </remarks>
    '''********************************************************************************
    Private Sub OnClickBtnSave(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        Try
            ' Save our new record and then clear our entity so they can have another go at it
            If SaveData() = True Then
                ' The reset also stores a new baseline, so the cleared form does not count as
                ' unsaved.
                InitializeFields()
                txtHouseKeepingTaskName.Focus()
                ' Reset it out
                _objWork.DocumentId = 0
                CheckSecurity()
            End If
        Catch ex As Exception
            AppState.HandleError(_strModule & conMethodBefore, ex.Message, "")
        End Try
    End Sub

    ''' ********************************************************************************
    ''' <Summary>
    ''' 		Wire up the save and close button on the toolbar
    ''' </Summary>
    ''' <remarks>
    ''' </remarks>
    '''********************************************************************************
    Private Sub OnClickBtnSaveClose(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveClose.Click
        Try
            ' Save and leave
            If SaveData() = True Then
                ' The saved values become the new baseline, so FormClosing finds nothing dirty and
                ' does not prompt a second time.
                LoadOldValues()
                Call OnClickBtnCancel(sender, e)
            End If

        Catch ex As Exception
            AppState.HandleError(_strModule & conMethodBefore, ex.Message, "")
        End Try
    End Sub

    ''' ********************************************************************************
    ''' <Summary>
    ''' 		Wire up the escape button on the toolbar
    ''' </Summary>
    ''' <remarks>
    ''' </remarks>
    '''********************************************************************************
    Private Sub OnClickBtnCancel(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Try
            Me.Close()
        Catch ex As Exception
            AppState.HandleError(_strModule & conMethodBefore, ex.Message, "")
        End Try
    End Sub


    Private Sub CheckSecurity()
        ' On edit, btnSave stays hidden and btnSaveClose is disabled for restricted users,
        ' otherwise it keeps its designer state.
        If _intHouseKeepingTaskIn <= 0 Then
            If (DatabaseModule.QueryInt(_strModule, "CheckSecurity")) >= 8 Then
                btnSave.Enabled = False
                btnSaveClose.Enabled = False

            Else
                btnSave.Enabled = True
                btnSaveClose.Enabled = True

            End If
        ElseIf (DatabaseModule.QueryInt(_strModule, "CheckSecurity")) >= 8 Then
            btnSaveClose.Enabled = False
        End If
    End Sub

    Private Sub HoursGotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nduHour.GotFocus
        Try
            ' The selection covers the digits of the current value, so typing replaces it. A value
            ' of 7 selects one character, and 23 selects two.
            nduHour.Select(0, nduHour.Value.ToString.Length)
        Catch ex As Exception
            AppState.HandleError(_strModule & conMethodBefore, ex.Message, "")
        End Try
    End Sub
    Private Sub MinuteGotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nduMinute.GotFocus
        Try
            nduMinute.Select(0, nduMinute.Value.ToString.Length)
        Catch ex As Exception
            AppState.HandleError(_strModule & conMethodBefore, ex.Message, "")
        End Try
    End Sub
End Class
