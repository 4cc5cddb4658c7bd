Imports App.Core

Public Class ReasonForm

   ' Constructor.
   Public Sub New()
      InitializeComponent()
   End Sub

#Region "   - Fields / Handles / Properties / Subroutines / Functions   "
   ' Declarations.
   Private dgID As Integer      ' Keep record of the seleted Row in the datagrid.
   Private _account As Account
   Private _timestamp() As Byte = {0, 0, 0, 0, 0, 0, 0, 0}

   ''' <summary>
   ''' 0 opens the form in add mode; any other value loads that record for editing.
   ''' </summary>
   Public Sub ShowForItem(ByVal recordId As Integer)
      dgID = recordId
      ShowDialog()
   End Sub

   Private Function LoadData() As Boolean
      ' This Function loads and displays the 
      ' requested data to the input form.

      Try
         With _account
            If .Load() Then
               txtReason.Text = .GetAccountName()
               SetControlTags()
            Else
               Return False
            End If
            Return True
         End With
      Catch ex As Exception
         GlobalState.LogError(ex.Source, ex.Message, "")
         Return False
      End Try
   End Function

   Private Function SaveData() As Boolean
      ' This Function saves the active input form data.

      Try
         ' Nothing is copied into _account until the text passes validation.
         If Not ValidateFormData() Then Return False ' Validate current form data.

         With _account
            .SetAccountId(dgID)
            .SetAccountName(Trim(txtReason.Text))
            ' CByte throws an OverflowException outside 0 to 255; the Catch below then logs it and
            ' the save returns False.
            .SetAccessLevel(CByte(USysFixedRecordID))

            Return (.Save())
         End With
      Catch ex As Exception
         GlobalState.LogError(ex.Source, ex.Message, "")
         Return False
      End Try

   End Function

   Private Function ValidateFormData() As Boolean
      ' This Function checks the current input form data for errors
      ' before it can be saved and returns true (valid) or false.
      ' If invalid it also shows an error message.

      ' Declarations.
      Dim ErrMsg As String = ""

      Try
         ' Check that all the required fields have been entered.
         If Trim(txtReason.Text) = "" Then
            zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(684, USysLanguage), GlobalState.MessageTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Stop)
            txtReason.Focus()
            Return False
         End If

         ' Check that there are no duplicate entries.
         With _account
            ' CheckAvailability tests the name held in _account, so the trimmed name must be set before
            ' the check.
            .SetAccountName(Trim(txtReason.Text))
            If Not .CheckAvailability() Then
               zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(685, USysLanguage) + txtReason.Text + ResourceHelper.GetLocalizedString(649, USysLanguage), GlobalState.MessageTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Stop)
               Return False
            End If
         End With

         Return True
      Catch ex As Exception
         GlobalState.LogError(ex.Source, ex.Message, "")
         Return False
      End Try
   End Function

   Private Function HasDataChanged() As Boolean
      ' This Function checks if the current input form data has changed from
      ' that previously held in the data source and returns true or false.

      Try
         ' Check the Controlvalues of the input controls against the Tag
         ' values, returning True if the Text is different (ie the data has changed).

         If txtReason.Tag <> txtReason.Text Then Return True

         ' On an exception this returns the default False, so the form closes without prompting.
         Return False
      Catch ex As Exception
         GlobalState.LogError(ex.Source, ex.Message, "")
      End Try
   End Function


   Private Sub SetControlTags()
      ' This subroutine sets the Tag values of all useful input controls
      ' to their current value.  These Tag values are checked when closing
      ' the form, to see if the data on the form has changed.

      Try
         ' This snapshot is what HasDataChanged compares against when the form closes.
         txtReason.Tag = txtReason.Text

      Catch ex As Exception
         GlobalState.LogError(ex.Source, ex.Message, "")
      End Try
   End Sub


   Private Sub ClearFormData()
      ' This subroutine clears all form input controls ready for a new record 
      ' to be entered.

      Try
         txtReason.Text = ""
         SetControlTags()

      Catch ex As Exception
         GlobalState.LogError(ex.Source, ex.Message, "")
      End Try
   End Sub
#End Region

#Region "   - Form Level Events   "

   ' [ Other ]

   Private Sub ReasonForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
      ' This subroutine ensures the form is displayed to the front.

      Me.BringToFront()
   End Sub

   Private Sub ReasonForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
      ' This subroutine asks the user if they want to save any changes 
      ' if the form is closed without having been saved.


      ' Declarations.
      Dim ans As Integer
      Dim SaveMsg As String = ""

      Try
         If HasDataChanged() Then
            SaveMsg = ResourceHelper.GetLocalizedString(531, USysLanguage)
            ans = zaldetiaMsgBox.Show(SaveMsg, GlobalState.MessageTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
            Select Case ans
               Case Windows.Forms.DialogResult.Yes
                  ' Note: Just because a user chooses to save does not 
                  '       mean the save validation routines will allow the save to occur.
                  If Not SaveData() Then e.Cancel = True
               Case Windows.Forms.DialogResult.No
                  ' Allow close.
               Case Else ' Continue editing.
                  ' Cancel, or dismissing the box, keeps the form open for further editing.
                  e.Cancel = True
            End Select
         End If
      Catch ex As Exception
         GlobalState.LogError(ex.Source, ex.Message, "")
      End Try
   End Sub

   Private Sub ReasonForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
      ' This subroutine loads the form, display mode.

      Try
         Icon = My.Forms.FloorPlanForm.Icon
         Me.AllowFormChrome = GlobalState.IsInitialized
         ' _account is created only here, so ShowForItem must set dgID before ShowDialog triggers Load.
         _account = New Account
         _account.SetAccountId(dgID)
         AddHandlers()

         If dgID = 0 Then ' Add new mode
            hdrTitle.Text = ResourceHelper.GetLocalizedString(686, USysLanguage)
         Else ' Edit mode
            hdrTitle.Text = ResourceHelper.GetLocalizedString(687, USysLanguage)

            ' Edit mode offers only Save & Close, since Save clears the field for a new entry.
            btnSave.Visible = False

            ' On a failed load the form closes at once instead of showing an empty edit.
            If Not LoadData() Then Me.Close()
         End If
      Catch ex As Exception
         GlobalState.LogError(ex.Source, ex.Message, "")
      End Try
   End Sub

   ' [ Buttons ]

   Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
      'Saves just the current record, keeps the form open.

      Try
         If SaveData() Then
            ' Update datagrid
            AppAccessors.Forms.GetProductionForm().LoadDatagrid(AppAccessors.Forms.GetProductionForm().dgList, False)
            ' Clearing also resets the Tag, so closing the empty form after an add-mode save
            ' raises no save prompt.
            ClearFormData()
            txtReason.Focus()
            ' SaveData sets the id from dgID again before each save, so this reset only affects _account
            ' until the next save.
            _account.SetAccountId(0)
         End If
      Catch ex As Exception
         GlobalState.LogError(ex.Source, ex.Message, "")
      End Try
   End Sub

   Private Sub btnSaveClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveClose.Click
      ' This subroutine saves the current record and then 
      ' closes the form.

      Try
         If SaveData() Then
            ' Re-snapshots the text so the FormClosing check sees no change and does not ask to
            ' save a record that was just saved.
            SetControlTags()
            btnCancel_Click(sender, e)
         End If
      Catch ex As Exception
         GlobalState.LogError(ex.Source, ex.Message, "")
      End Try
   End Sub

   Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
      ' This subroutine closes the current form.
      Me.Close()
   End Sub


   Private Sub AddHandlers()
      AddHandler Me.txtReason.GotFocus, AddressOf UiHelpers.SelectAllText
   End Sub
#End Region

End Class
