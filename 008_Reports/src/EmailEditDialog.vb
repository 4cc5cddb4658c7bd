' Modal dialog that adds or edits one email contact entry through a RecordManager. ShowEditDialog
' stores the ids and transaction type and then shows the form. Form_Load creates the
' RecordManager, gives it those values, and either starts a blank entry or loads an existing one.
' saveControls copies control values into their Tag properties as a baseline for isChanged. Save
' validates the input, pushes the fields into the manager and persists them. The save buttons set
' the mvar_bOK flag that ShowEditDialog returns.
Imports System.ComponentModel

Public Class EmailEditDialog
  '**************************************************************************
  '   This form handles the email contact information of a record.
  '   The module level variable mvar_lBusiness_id indicates which record
  '   to manage.
  '**************************************************************************

  '***************************************************************************
  ' Form level declarations
  '***************************************************************************

  Private mvar_sModule As String = "ContactInfo."           'Holds module & class names
  Private mvar_lProject_id As Integer
  ''' <summary>
  ''' Record id sent to SetPosition on save: -1 for a new entry, or the value from GetPosition when
  ''' an existing entry is loaded.
  ''' </summary>
  Private mvar_lContact_id As Integer
  Private mvar_lBusiness_id As Integer
  ''' <summary>
  ''' Returned by ShowEditDialog. It becomes True only after a save succeeds, and a later cancel
  ''' does not reset it.
  ''' </summary>
  Private mvar_bOK As Boolean
  Private mvar_sTransType As String
  Private mvar_oContact As RecordManager

  '************************************************************************
  '   Show in edit mode
  '************************************************************************
  Public Function ShowEditDialog(ByVal lBusiness_id As Integer, _
                       ByVal lProjectID As Integer, _
                       ByVal sTransType As String) As Boolean

    Try

      mvar_bOK = False
      mvar_lProject_id = lProjectID
      mvar_lBusiness_id = lBusiness_id
      mvar_sTransType = sTransType

      ' ShowDialog blocks until the form closes, and Form_Load runs inside it. Form_Load reads the
      ' fields assigned above, so they must be set before this call.
      Me.ShowDialog()
      ' True if any save succeeded during the dialog, even if the user then closed it with Cancel.
      ShowEditDialog = mvar_bOK

    Catch ex As Exception
      AppState.HandleError(mvar_sModule & "Edit", ex.Message, "")
      ShowEditDialog = False
    End Try

  End Function
  '**************************************************************************
  '    Initial load of the data into the form
  '**************************************************************************

  Private Function LoadData() As Boolean

    Try
      With mvar_oContact
        ' LoadExtras works from the parent id, group id and code given to the manager in
        ' Form_Load. False means nothing was found, and Form_Load then closes the form.
        If .LoadExtras() Then 'Find the record to update
          'Populate the fields
          mvar_lContact_id = .GetPosition()                               'Record id
          txtEmail.Text = .GetLabel()                                     'Email
          ' A weight of 1 means checked. Save writes CheckState, which converts to 1 for Checked
          ' and 0 for Unchecked, so a checked box round-trips as 1.
          chkIsEmail.Checked = IIf(.GetWeight() = 1, True, False)         'Is Email Contact
        Else
          Return False
        End If
      End With
      ' Reached only when LoadExtras returned True.
      LoadData = True
    Catch ex As Exception
      AppState.HandleError(mvar_sModule & "LoadData", ex.Message, "")
      Return False
    End Try

  End Function
  '****************************************************************************
  '    Initializes the form fields
  '****************************************************************************

  Private Sub InitializeControls()

    Try
      txtEmail.Text = ""
      chkIsEmail.Checked = False
      ' Takes the baseline after clearing, so a fresh blank form counts as unchanged.
      saveControls()
    Catch ex As Exception
      AppState.HandleError(mvar_sModule & "InitializeControls", ex.Message, "")
    End Try

  End Sub
  '****************************************************************************
  '   Initialize special characteristics of the controls
  '****************************************************************************
  Private Sub initializeControlProperties()

    ' Selects the whole address whenever the box gets focus, so typing replaces it.
    AddHandler txtEmail.GotFocus, AddressOf SalesHelpers.SelectAllText

  End Sub
  '***************************************************************************
  '   Save the control values so we can tell if anything changed
  '***************************************************************************

  Private Sub saveControls()

    Try
      txtEmail.Tag = txtEmail.Text
      ' Stores the CheckState value rather than Checked, so isChanged compares enum values.
      chkIsEmail.Tag = chkIsEmail.CheckState
    Catch ex As Exception
      AppState.HandleError(mvar_sModule & "saveControls", ex.Message, "")
    End Try

  End Sub
  '*******************************************************************************
  '   Check if there have been any changes.
  '*******************************************************************************

  Private Function isChanged() As Boolean

    Try
      ' Or evaluates both comparisons. The result is True when either control differs from its Tag
      ' snapshot. If an exception is caught, the function falls through and returns the default
      ' False.
      If txtEmail.Tag <> txtEmail.Text _
        Or chkIsEmail.Tag <> chkIsEmail.CheckState Then Return True
      Return False
    Catch ex As Exception
      AppState.HandleError(mvar_sModule & "isChanged", ex.Message, "")
    End Try

  End Function
  '*****************************************************************************
  '   Verify that the user input a value for contact
  '*****************************************************************************
  Private Function IsValid() As Boolean

    Try
      ' Trim makes an address of only spaces count as missing.
      If Trim(txtEmail.Text) = "" Then
        zaldetiaMsgBox.Show(MessageCatalog.GetText(222, "Missing Email"), AppState.AppTitle, MessageBoxButtons.OK, _
                       MessageBoxIcon.Warning)
        Return False
      End If
      ' If an exception is caught, IsValid returns the default False.
      IsValid = True
    Catch ex As Exception
      AppState.HandleError(mvar_sModule & "isValid", ex.Message, "")
    End Try

  End Function
  '*****************************************************************************
  '    To update or insert a contact record
  '*****************************************************************************
  Private Function Save() As Boolean

    Try

      ' IsValid has already shown its own warning, so Save just stops here.
      If Not IsValid() Then Return False
      With mvar_oContact
        ' Uses -1 for a new entry or the loaded id for an existing one.
        .SetPosition(mvar_lContact_id)                  'Record ID
        .SetLabel(txtEmail.Text)                        'Email
        .SetWeight(chkIsEmail.CheckState)

        ' The business id goes in as the priority, and Form_Load also set it as the parent id.
        .SetPriority(mvar_lBusiness_id)
        ' This notice appears before SaveExtras runs, so it is shown even if the save then fails.
        If chkIsEmail.CheckState = CheckState.Checked Then
          zaldetiaMsgBox.Show("You are selecting " & mvar_sTransType & _
                         " as an Email Contact", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Return .SaveExtras()
      End With

    Catch ex As Exception
      AppState.HandleError(mvar_sModule & "Save", ex.Message, "")
      Return False
    End Try

  End Function
  '*****************************************************************************
  '   Form is activated, move it to the front
  '*****************************************************************************
  Private Sub Form_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
    Me.BringToFront()
  End Sub
  '****************************************************************************
  '   Load the data
  '****************************************************************************
  Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    Try

      'Set the icon
      Me.Icon = CType(My.Forms.TapeChartForm, Form).Icon
      Me.AllowFormChrome = AppState.allowFormChrome
      mvar_oContact = New RecordManager
      mvar_oContact.SetParentId(mvar_lBusiness_id)
      mvar_oContact.SetGroupId(mvar_lProject_id)
      ' -1 marks the entry as new until LoadData replaces it.
      mvar_lContact_id = -1
      mvar_oContact.SetCode(mvar_sTransType)
      mvar_bOK = False 'Set return flag to false in case they bail out
      initializeControlProperties()   'Initialize Control Properties
      InitializeControls()            'Initialize Controls

      'Load the form data
      If mvar_lProject_id <= 0 Then   'New contact
        hdrTitle.Text = MessageCatalog.GetText(223, "New Contact")
      Else
        hdrTitle.Text = MessageCatalog.GetText(224, "Update Contact")
        btnSave.Visible = False
        ' If loading fails, the form closes with mvar_bOK still False, so ShowEditDialog returns
        ' False.
        If Not LoadData() Then
          Me.Close()
        End If
      End If

    Catch ex As Exception
      AppState.HandleError(mvar_sModule & "Form_Load", ex.Message, "")
    End Try

  End Sub
  '*****************************************************************************
  '   Save the contact but don't close the screen
  '*****************************************************************************
  Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

    Try

      ' After a successful save the dialog stays open. The fields are cleared and re-baselined so
      ' another address can be entered.
      If Save() Then
        InitializeControls()              'Initialize Controls
        txtEmail.Focus()
        mvar_oContact.SetPosition(0)
        ' Marks success for the caller even if the user later cancels.
        mvar_bOK = True
      End If

    Catch ex As Exception
      AppState.HandleError(mvar_sModule & "btnSave_Click", ex.Message, "")
    End Try

  End Sub
  '*****************************************************************************
  '   Save the record and close the screen
  '*****************************************************************************
  Private Sub btnSaveClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveClose.Click

    Try

      If Save() Then
        ' Re-baselines the controls so the form reads as unchanged as it closes.
        saveControls()
        mvar_bOK = True
        ' Reuses the cancel handler only to close the form; the flag was already set above.
        btnCancel_Click(sender, e)
      End If

    Catch ex As Exception
      AppState.HandleError(mvar_sModule & "btnSaveClose_Click", ex.Message, "")
    End Try

  End Sub
  '********************************************************************************
  '    Close without saving
  '********************************************************************************
  Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
    Me.Close()
  End Sub

  Private Sub txtEmail_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtEmail.Validating

    Dim oEmail As ELTETIX.Libraries.Email
    Try
      ' An empty box is not checked here; IsValid rejects it at save time.
      If Len(Trim(txtEmail.Text)) = 0 Then Exit Sub
      oEmail = New ELTETIX.Libraries.Email
      If oEmail.isEmailAddressValid(txtEmail.Text.ToString.Trim) = False Then
        zaldetiaMsgBox.Show(MessageCatalog.GetText(225, "Email address is not valid"), AppState.AppTitle, MessageBoxIcon.Warning)
        ' Cancelling the Validating event keeps focus in the email box until the address passes or
        ' is cleared.
        e.Cancel = True
      End If
      oEmail = Nothing

    Catch ex As Exception
      AppState.HandleError(mvar_sModule & "txtEmail_Validating", ex.Message, "")
    End Try

  End Sub
End Class
