''' <summary>
''' Shows a modal dialog that adds or edits one phone or fax entry for a client, with PhoneFaxMode
''' choosing phone (0) or fax (1) and a RecordManager doing the loading and saving. ShowPhoneDialog
''' stores the caller's ids, mode and tag, then shows the form and returns whether a save succeeded
''' while the dialog was open. On load the form clears and binds its controls and gives the record
''' manager the owner id and tag. When editing, it also fills the fields from the header record
''' (phone) or the detail record (fax). Both save buttons validate the fields, copy the trimmed
''' values into the record manager, and call SaveHeader or SaveDetail according to the mode. Each
''' control's Tag keeps a snapshot of the last value loaded or saved.
''' </summary>
Public Class PhoneNumberForm
    Private myFormTag As String
    ''' <summary>
    ''' rowIDPhoneFax holds the loaded phone row id and rowIDAddress the loaded fax row id; on load,
    ''' the one the current mode does not use is set to -1.
    ''' </summary>
    Private RowIDClient, rowIDPhoneFax, rowIDAddress As Integer
    ''' <summary>
    ''' In phone mode FormMode serves as both the owner id and the new-or-edit test; in fax mode
    ''' FormID, which is the pRowIDPhoneFax argument, does both jobs.
    ''' </summary>
    Private FormMode, PhoneFaxMode, FormID As Integer
    Private myFormSubName As String
    ''' <summary>
    ''' Reset to False on each load and set True after any successful save, so a Save followed by
    ''' Cancel still returns True to the caller.
    ''' </summary>
    Private frmSaveOKCancel As Boolean
    Private clsClientPhoneFax As RecordManager


    Public Sub New()
        InitializeComponent()
        myFormSubName = "frmClientPhoneAddEdit"
    End Sub

    ''' <summary>
    ''' The fields must be set before ShowDialog because the Load handler reads them. The result is
    ''' read only after the dialog closes, so it covers every save made while it was open. If an
    ''' exception occurs, the error is reported and False is returned.
    ''' </summary>
    Public Function ShowPhoneDialog(ByVal pRowIDClient As Integer, ByVal pRowIDPhoneFax As Integer, ByVal pFormMode As Integer, ByVal pPhoneFaxMode As Integer, ByVal pFormTag As String) As Boolean
        Try

            RowIDClient = pRowIDClient
            FormMode = pFormMode
            FormID = pRowIDPhoneFax
            PhoneFaxMode = pPhoneFaxMode
            myFormTag = pFormTag

            Me.ShowDialog()
            ShowPhoneDialog = frmSaveOKCancel

        Catch ex As Exception
            AppState.HandleError(myFormSubName & ": SaveOKCancel(): ", ex.Message, "")
            ShowPhoneDialog = False
        End Try
    End Function

    Private Sub frmClientPhoneAddEdit_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        'This is used instead of the form's focus event
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' FillForm runs before the owner id and code are set and before any record is loaded, so a
    ''' loaded record overwrites the cleared defaults.
    ''' </summary>
    Private Sub frmClientPhoneAddEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome

            clsClientPhoneFax = New RecordManager

            frmSaveOKCancel = False

            FillForm()

            ' Example: PhoneFaxMode 0 with FormMode 5 sets owner id 5 and opens as an edit with
            ' Save hidden, while FormMode 0 opens as a new phone with Save shown.
            If PhoneFaxMode = 0 Then
                clsClientPhoneFax.SetOwnerId(FormMode)
                rowIDPhoneFax = -1

            ElseIf PhoneFaxMode = 1 Then
                clsClientPhoneFax.SetOwnerId(FormID)
                rowIDAddress = -1

            End If

            clsClientPhoneFax.SetCode(myFormTag)

            If PhoneFaxMode = 0 Then
                Me.Text = MessageCatalog.GetAppResourceString(226, "Add Phone")

                If FormMode <= 0 Then
                    hdrTitle.Text = MessageCatalog.GetAppResourceString(227, "New Phone")
                Else
                    hdrTitle.Text = MessageCatalog.GetAppResourceString(228, "Edit an existing Phone")
                    ' With Save hidden, an edit can only end through Save and Close or Cancel, not
                    ' through the save-and-reset path.
                    btnSave.Visible = False

                    FillClientPhoneFaxFieldsFromClass()
                End If


            ElseIf PhoneFaxMode = 1 Then
                Me.Text = MessageCatalog.GetAppResourceString(229, "Add Fax")

                If FormID <= 0 Then
                    hdrTitle.Text = MessageCatalog.GetAppResourceString(230, "New Fax")
                Else
                    hdrTitle.Text = MessageCatalog.GetAppResourceString(231, "Edit an existing Fax")
                    btnSave.Visible = False

                    FillClientPhoneFaxFieldsFromClass()
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(myFormSubName & ": Load(): ", ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Loads the record for the current mode and copies its title, description, notes, status and
    ''' version into area, number, extension, primary check and country. If the load fails it
    ''' returns False without touching the fields. The tags are refreshed only after a successful
    ''' load.
    ''' </summary>
    Private Function FillClientPhoneFaxFieldsFromClass() As Boolean
        Try
            With clsClientPhoneFax

                If PhoneFaxMode = 0 Then 'Phone
                    If .LoadHeader() Then

                        rowIDPhoneFax = .GetId()
                        txtArea.Text = .GetTitle()
                        txtNo.Text = .GetDescription()
                        txtExtention.Text = .GetNotes()
                        ' Status is stored as a number, so any nonzero value checks the box.
                        chkIsPrimaryFax.Checked = CBool(.GetStatus())
                        cboCountry.SelectedValue = .GetVersion()
                    Else
                        Return False
                    End If
                ElseIf PhoneFaxMode = 1 Then 'Fax
                    If .LoadDetail() Then
                        rowIDAddress = .GetId()
                        txtArea.Text = .GetTitle()
                        txtNo.Text = .GetDescription()
                        txtExtention.Text = .GetNotes()
                        chkIsPrimaryFax.Checked = CBool(.GetStatus())
                        cboCountry.SelectedValue = .GetVersion()
                    Else
                        Return False
                    End If
                End If

                FillFormFieldTags()
                Return True
            End With

        Catch ex As Exception
            AppState.HandleError(myFormSubName & ": FillClientArrivalDepartureFieldsFromClass(): ", ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Resets the entry fields to a blank new-entry state; it runs on load and again after each
    ''' Save so the form is ready for another number.
    ''' </summary>
    Private Sub FillForm()
        Try
            EnableTextBoxGotFocusEvent()
            txtArea.Text = ""
            txtNo.Text = ""
            txtExtention.Text = ""


            txtArea.MaxLength = 10
            txtNo.MaxLength = 20
            txtExtention.MaxLength = 50

            FillComboCountryCode()

            ' Runs after the combo is bound so the default country text applies to the filled
            ' list.
            cboCountry.Text = AppState.LastCode

            If PhoneFaxMode = 0 Then
                chkIsPrimaryFax.Text = MessageCatalog.GetAppResourceString(232, "Primary phone")
            Else
                chkIsPrimaryFax.Text = MessageCatalog.GetAppResourceString(233, "Primary fax")
            End If

            chkIsPrimaryFax.Checked = False

            btnSave.Visible = True

            FillFormFieldTags()
        Catch ex As Exception
            AppState.HandleError(myFormSubName & ": FillForm(): ", ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Binds the country combo to the CountryTable lookup; its SelectedValue later becomes the
    ''' version saved with the record.
    ''' </summary>
    Private Sub FillComboCountryCode()
        Dim strTable As String = ""
        Try
            strTable = "CountryTable"
            DatabaseModule.BindLookupControl(strTable, cboCountry, False, False)
        Catch ex As Exception
            AppState.HandleError(myFormSubName & ": FillCboCountry(): ", ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Removing each handler before adding it keeps a single subscription per box, even though
    ''' FillForm, and so this method, can run several times.
    ''' </summary>
    Private Sub EnableTextBoxGotFocusEvent()
        Try
            RemoveHandler txtArea.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtArea.GotFocus, AddressOf SalesHelpers.SelectAllText
            RemoveHandler txtNo.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtNo.GotFocus, AddressOf SalesHelpers.SelectAllText

            RemoveHandler txtExtention.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtExtention.GotFocus, AddressOf SalesHelpers.SelectAllText
        Catch ex As Exception
            AppState.HandleError(myFormSubName & ": EnableTextBoxGotFocusEvent(): ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Stores each control's current text, and the country's selected value, in its Tag as a
    ''' snapshot of the loaded or saved state.
    ''' </summary>
    Private Sub FillFormFieldTags()
        Try
            txtArea.Tag = txtArea.Text
            txtExtention.Tag = txtExtention.Text
            txtNo.Tag = txtNo.Text

            cboCountry.Tag = cboCountry.SelectedValue
        Catch ex As Exception
            AppState.HandleError(myFormSubName & ": FillFormFieldTags(): ", ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Returns False if validation fails or an exception is raised. Otherwise it returns the result
    ''' of SaveHeader for phone or SaveDetail for fax.
    ''' </summary>
    Private Function SaveClientPhoneFax() As Boolean
        Try
            With clsClientPhoneFax
                If SaveFormValidated() = False Then
                    Return False
                End If

                If PhoneFaxMode = 0 Then
                    ' The row id for the current mode is sent, so a loaded record keeps its id and
                    ' a new one carries -1 or 0.
                    .SetId(rowIDPhoneFax)
                ElseIf PhoneFaxMode = 1 Then
                    .SetId(rowIDAddress)
                End If
                .SetTitle(Trim(txtArea.Text))
                .SetDescription(Trim(txtNo.Text))
                .SetNotes(Trim(txtExtention.Text))


                .SetCode(myFormTag)
                .SetVersion(CInt(cboCountry.SelectedValue))
                .SetKind(cboCountry.Text)
                ' CheckState converts to 0 when unchecked and 1 when checked, so the primary flag
                ' is stored as a byte.
                .SetStatus(CByte(chkIsPrimaryFax.CheckState))
                ' The client row id is passed through the priority setter.
                .SetPriority(RowIDClient)

                ' When the entry is marked primary, a command naming the tag runs before the
                ' record itself is saved; single quotes in the tag are doubled in that text.
                If chkIsPrimaryFax.CheckState = CheckState.Checked Then
                    If PhoneFaxMode = 0 Then
                        DatabaseModule.ExecuteCommand("setting " & Replace(myFormTag, "'", "''") & " as the primary phone.")
                    ElseIf PhoneFaxMode = 1 Then
                        DatabaseModule.ExecuteCommand("setting " & Replace(myFormTag, "'", "''") & " as the primary fax.")

                    End If
                End If

                ' If the mode is neither 0 nor 1, no branch returns, and the function ends with
                ' its default value of False.
                If PhoneFaxMode = 0 Then
                    Return .SaveHeader()
                ElseIf PhoneFaxMode = 1 Then
                    Return .SaveDetail()
                End If

            End With
        Catch ex As Exception
            AppState.HandleError(myFormSubName & ": SaveClientPhoneFax(): ", ex.Message, "")
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Rejects the entry only when area, number and extension are all blank after trimming, so one
    ''' filled field is enough to pass. A message box explains the rejection.
    ''' </summary>
    Private Function SaveFormValidated() As Boolean
        Try
            If Trim(txtArea.Text) = "" And Trim(txtExtention.Text) = "" And Trim(txtNo.Text) = "" Then
                zaldetiaMsgBox.Show(MessageCatalog.GetAppResourceString(234, "This Phone/Fax number is empty; please complete it or cancel changes to this Phone/Fax number, then try again."), AppState.AppTitle, MessageBoxIcon.Error)
                Return False
            Else
                Return True
            End If

        Catch ex As Exception
            AppState.HandleError(myFormSubName & ": SaveFormValidated(): ", ex.Message, "")
        End Try
    End Function


    ''' <summary>
    ''' Saves and keeps the dialog open for another entry: the form is cleared, focus moves to the
    ''' country box, and both the phone row id and the record manager's id are set to 0.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            If SaveClientPhoneFax() Then
                FillForm()
                cboCountry.Focus()

                rowIDPhoneFax = 0
                clsClientPhoneFax.SetId(0)
                frmSaveOKCancel = True
            End If
        Catch ex As Exception
            AppState.HandleError(myFormSubName & ": btnSaveInsert_Click(): ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Saves, refreshes the tags and closes the dialog. If the save fails, the dialog stays open
    ''' with the entered values intact.
    ''' </summary>
    Private Sub btnSaveClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveClose.Click
        Try
            If SaveClientPhoneFax() Then
                FillFormFieldTags()
                frmSaveOKCancel = True
                Me.Close()
            End If
        Catch ex As Exception
            AppState.HandleError(myFormSubName & ": btnSaveClose_Click(): ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Closing here leaves frmSaveOKCancel unchanged, so an earlier successful Save is still
    ''' reported as True.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            Me.Close()
        Catch ex As Exception
            AppState.HandleError(myFormSubName & ": btnCancel_Click(): ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Each number box passes its key to IsKeyAllowedInTextBox with the same options; a True result
    ''' marks the key as handled so it is not typed.
    ''' </summary>
    Private Sub txtArea_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtArea.KeyPress
        e.Handled = SalesHelpers.IsKeyAllowedInTextBox(e.KeyChar, txtArea, True, False, False)
    End Sub

    Private Sub txtExtention_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtExtention.KeyPress
        e.Handled = SalesHelpers.IsKeyAllowedInTextBox(e.KeyChar, txtExtention, True, False, False)
    End Sub

    Private Sub txtNo_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNo.KeyPress
        e.Handled = SalesHelpers.IsKeyAllowedInTextBox(e.KeyChar, txtNo, True, False, False)
    End Sub
End Class
