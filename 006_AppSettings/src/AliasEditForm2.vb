Imports App.Core

''' <summary>
''' Add/edit dialog for a classification part type. Call ShowForEdit with an ID above zero to edit
''' that record; zero or less opens it in create mode.
''' </summary>
Public Class AliasEditForm2
    Private crntObj As PageRecord
    Private editID As Integer

    Public Sub ShowForEdit(ByVal intID As Integer)
        '===================================================================
        'Purpose: Shows the edit form
        '---------------------
        'Input Variables:   intID: ID of the record to display
        '
        'Output Variables:  None
        'Global Variables:  editID
        '===================================================================
        editID = intID
        ' editID must be set before this call, because the Load handler reads it to choose between
        ' edit and create mode.
        Me.ShowDialog()
    End Sub

    '===================================================================
    Private Function loadFormData() As Boolean
        'Purpose: Load Data into form and buttons
        '---------------------
        'Input Variables:   none
        '
        'Output Variables:  TRUE - ok, FALSE = errors
        'Global Variables:  none
        '===================================================================
        Try
            ' The field mapping is crossed: txtAlias holds Title, txtName holds Description and
            ' txtDescription holds Code. updateData writes them back the same way, so change both
            ' places together.
            With crntObj
                If .Load() Then       'got a record
                    'put data in form
                    txtAlias.Text = .Title
                    txtName.Text = .Description
                    txtDescription.Text = .Code
                    ' Any nonzero Status shows as active. On save, Checked is written back as 1
                    ' and Unchecked as 0.
                    chkActive.Checked = .Status <> 0

                    'make sure this is not an item that cannot be un-activated
                    If DataAccess.GetIntScalar("ClassificationPartTypes", "ClassificationPartTypeID = " & CStr(editID) & "") > 0 Then
                        ' When the lookup returns more than zero, an active record cannot be
                        ' unchecked. An inactive one stays enabled so it can still be reactivated.
                        If chkActive.Checked Then chkActive.Enabled = False
                    Else
                        chkActive.Enabled = True
                    End If

                    ' The loaded values become the baseline, so isDataChanged does not count them
                    ' as user edits.
                    Call setTagValues()         'flag as unedited
                    Return True
                Else
                    Return False
                End If
            End With
        Catch ex As Exception
            ' Errors are logged and False is returned, which makes the Load handler close the
            ' form.
            Call GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function

    '===================================================================
    Private Sub initializeForm()
        'Purpose: Set defaults for new form
        '---------------------
        'Input Variables: None
        '
        'Output Variables:  none
        'Global Variables:  none
        '===================================================================
        Try
            ' These limits are set before any text is loaded.
            txtAlias.MaxLength = 5
            txtName.MaxLength = 50
            txtDescription.MaxLength = 512

            txtAlias.Text = ""
            txtName.Text = ""
            txtDescription.Text = ""
            ' New records default to active.
            chkActive.CheckState = CheckState.Checked

            Call setTagValues()     'flag as not edited
        Catch ex As Exception
            Call GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    '===================================================================
    Private Sub setTagValues()
        'Purpose: Set Tag values to indicate if user is changing values
        '---------------------
        'Input Variables:   
        '
        'Output Variables:  none
        'Global Variables:  none
        '===================================================================
        Try
            'set Tags to indicate data has not  been edited
            txtAlias.Tag = txtAlias.Text
            txtName.Tag = txtName.Text
            txtDescription.Tag = txtDescription.Text
            ' The Tag holds the CheckState, not a Boolean, because isDataChanged compares it
            ' against CheckState.
            chkActive.Tag = chkActive.CheckState
        Catch ex As Exception
            Call GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    '===================================================================
    Private Function isDataChanged() As Boolean
        'Purpose: Determine if user changed data
        '---------------------
        'Input Variables:  
        '
        'Output Variables:  TRUE - changed
        'Global Variables:  none
        '===================================================================

        'compare current data to Value set by SetTagValues
        If (txtAlias.Text <> txtAlias.Tag) Or (txtDescription.Text <> txtDescription.Tag) Or (txtName.Text <> txtName.Tag) _
                Or (chkActive.CheckState <> chkActive.Tag) Then Return True
        'no change
        Return False

    End Function

    '===================================================================
    Private Function validFormData() As Boolean
        'Purpose:	Check to see if valid information has been entered.
        '---------------------
        'Input Variables:   None
        '
        'Output Variables:  TRUE - valid
        'Global Variables:  None
        '===================================================================
        Dim tmpMessage As String = ""

        'check for blank name
        If Trim$(txtName.Text) = "" Then tmpMessage = ResourceHelper.GetLocalizedString(678, "Classification Part Type")

        ' A nonzero length means a missing-field message was collected above.
        If Len(tmpMessage) Then
            tmpMessage = ResourceHelper.GetLocalizedString(528, "") & _
              vbNewLine & vbTab & tmpMessage & vbNewLine & _
              ResourceHelper.GetLocalizedString(529, "")
            Call zaldetiaMsgBox.Show(tmpMessage, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtName.Focus()
            Return False
        End If

        'valid data given, set values
        With crntObj                'set values here
            ' Title and Description must be set before IsAvailable, since the uniqueness check
            ' runs on the object's values. Code (txtDescription) is not checked and may be empty.
            .Title = Trim$(txtAlias.Text)
            .Description = Trim$(txtName.Text)

            If Not .IsAvailable() Then  'set value in object after Alias and Name have been set
                Call zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(679, "Classification Part Type"), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
        End With

        Return True
    End Function

    '===================================================================
    Private Function updateData() As Boolean
        'Purpose: Update the record
        '---------------------
        'Input Variables:   None
        '
        'Output Variables:  None
        'Global Variables:  editID
        '===================================================================
        Try
            If Not validFormData() Then
                Return False
            End If

            With crntObj                                        'put values in object
                ' RecordId comes from editID on every save, so it is 0 in create mode and the
                ' loaded ID in edit mode.
                .RecordId = editID                              '(need id first for update) 
                .Title = Trim$(txtAlias.Text)
                .Description = Trim$(txtName.Text)
                .Code = Trim$(txtDescription.Text)
                .Status = CByte(chkActive.CheckState)

                ' If validation fails, this returns before any values are assigned or saved.
                Return .Save()                                  'return results
            End With
        Catch ex As Exception
            Call GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function

    '===================================================================
    Private Sub frmClassificationPartType_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        'Purpose: Form Activated Event  
        '---------------------
        'Input Variables:	
        '
        'Output Variables:	
        'Global Variables:	
        '===================================================================
        Me.BringToFront()
    End Sub

    '===================================================================
    Private Sub frmClassificationPartType_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Purpose: Checks if need save data upon leaving
        '---------------------
        'Input Variables:   From parms
        '
        'Output Variables: e.cancel = True if abort close
        'Global Variables:  none
        '===================================================================
        Dim tmpAns As Integer

        Try
            Dim tmpMessage As String = ""

            If isDataChanged() Then     'see if user has changed data
                tmpMessage = ResourceHelper.GetLocalizedString(531, "Classification Part Type")
                ' Button2 makes "No" the default answer.
                tmpAns = zaldetiaMsgBox.Show(tmpMessage, GlobalState.MessageTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

                Select Case tmpAns
                    Case vbYes
                        ' Yes saves. If validation or the save fails, the form stays open so the
                        ' edits are not lost.
                        If Not updateData() Then        'data validation failed during update
                            e.Cancel = True
                        End If
                    ' No closes the form and discards the edits.
                    Case vbNo
                    Case Else
                        ' Cancel, or any other answer, keeps the form open.
                        e.Cancel = True
                End Select
            End If
        Catch ex As Exception
            ' If an exception occurs here, it is logged and the close goes ahead.
            Call GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    '===================================================================
    Private Sub frmClassificationPartType_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'Purpose: Form Load Event  
        '---------------------
        'Input Variables:	
        '
        'Output Variables:	
        'Global Variables:	
        '===================================================================
        Try
            Me.Icon = My.Forms.FloorPlanForm.Icon     ' set icon of form to the main form icon

            AllowFormChrome = GlobalState.IsInitialized

            ' 96 DPI is 100% scaling. Above that, the header padding is tightened.
            If ELTETIX.Libraries.Common.GetDPI(Me) > 96 Then
                hdrTitle.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
            End If

            ' The object is created here, before initializeForm and loadFormData use it.
            crntObj = New PageRecord            'create object
            ' RecordId is set before loadFormData calls .Load(), which takes no arguments.
            crntObj.RecordId = editID
            Call UiHelpers.SetUppercase(txtAlias)
            Call initControlFocusEventHandlers()  'sets the got focus event handlers to generic controls in the dialog

            ' This runs first in both modes. In edit mode the loaded values then overwrite these
            ' defaults and reset the tags.
            initializeForm()
            If editID > 0 Then      'editing form
                hdrTitle.Text = ResourceHelper.GetLocalizedString(680, "Classification Part Type")
                ' In edit mode only Save & Close is available, so a second save cannot create a
                ' new record from the edited one.
                btnSave.Visible = False       'cannot create from update
                If Not loadFormData() Then
                    ' The tags were already set by initializeForm, so closing here raises no
                    ' unsaved-changes prompt.
                    Me.Close()
                End If
            Else                    'create form
                hdrTitle.Text = ResourceHelper.GetLocalizedString(681, "Classification Part Type")
            End If

        Catch ex As Exception
            Call GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    '===================================================================
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        'Purpose: Saves a new/updated record
        '---------------------
        'Input Variables:	
        '
        'Output Variables:	
        'Global Variables:	
        '===================================================================
        Try
            If updateData() Then     'save data
                ' Refreshes the list behind the dialog so the new record shows.
                AppAccessors.Forms.currForm.loadGridData(AppAccessors.Forms.currForm.dgList, False)         'refresh data grid
                ' Clears the fields and resets the tags, so a later close does not prompt for the
                ' record just saved.
                Call initializeForm()   'initialize

                crntObj.RecordId = 0          'set in create mode in case the user clicks save again
                txtAlias.Focus()
            End If
        Catch ex As Exception
            Call GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    '===================================================================
    Private Sub btnSaveClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveClose.Click
        'Purpose: Save and close
        '---------------------
        'Input Variables:	None
        '
        'Output Variables:	None
        'Global Variables:	None
        '   		        
        '===================================================================
        Try
            If updateData() Then     'save data
                ' Resets the baseline so FormClosing sees no changes and does not ask to save
                ' again.
                Call setTagValues()
                Me.Close()
            End If
        Catch ex As Exception
            Call GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    '===================================================================
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        'Purpose: Close form
        '---------------------
        'Input Variables:	None
        '
        'Output Variables:	None
        'Global Variables:	None
        '   		        
        '===================================================================
        Me.Close()
    End Sub

    '===================================================================
    ' Utility for form specific input controls
    '===================================================================

    Private Sub initControlFocusEventHandlers()
        'add the got focus event handlers to generic controls in the dialog

        AddHandler txtName.GotFocus, AddressOf UiHelpers.SelectAllText
        ' Each of these fields selects all of its text on focus, so typing replaces the old value.
        AddHandler txtDescription.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtAlias.GotFocus, AddressOf UiHelpers.SelectAllText

    End Sub

End Class
