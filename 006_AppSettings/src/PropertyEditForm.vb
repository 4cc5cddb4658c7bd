''' <summary>
''' Add/edit dialog for one payment method. Unsaved changes are found by comparing each control with
''' the value stored in its Tag.
''' </summary>
Public Class PropertyEditForm

#Region " Variables "
    '............................................................... Form specitic Variables ..........................................................
    Private PaymentData As PaymentRecord            'Payment Data Class
    Private PaymentID As Integer    'Payment ID Data
    Private FormLoading As Boolean  'Combo Population loading flag
#End Region

#Region " Interface "
    ''' <summary>
    ''' A PaymentID above 0 opens an existing record and 0 or less starts a new one. It must be set
    ''' before ShowDialog because the Load event reads it.
    ''' </summary>
    Public Sub ShowEditor(ByVal PaymentID As Integer)
        Me.PaymentID = PaymentID
        Me.ShowDialog()
    End Sub

#End Region

#Region " Methods "
    Private Function LoadData() As Boolean
        Try
            With PaymentData
                ' When Load returns False the fields stay cleared and the function still returns
                ' True; only an exception returns False.
                If .Load() Then
                    ' The alias box maps to Name and the name box to Code; ValidEntry and SaveData
                    ' use the same mapping.
                    txtAlias.Text = .Name
                    txtName.Text = .Code
                    txtDescription.Text = .Remark
                    chkActive.Checked = .StatusCode
                    If chkActive.Checked Then
                        ' An active record cannot be set inactive from this dialog.
                        chkActive.Enabled = False
                    End If
                    chkCreditProcess.Checked = .Level
                    ' The category is set after the credit flag, so SelectedIndexChanged then
                    ' shows the box for Credit or unchecks it for any other category.
                    cboCategory.SelectedValue = .Quantity
                    dtpCreationDate.Value = Format$(.Timestamp, GlobalState.DateFormat)
                End If

                'Set the Tags fields which are used to determine if the data was modified by the User
                SetTags()

                'Disables the fields on the dialog if required
                DisableControls()

                Return True
            End With

        Catch ex As System.Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the current category selection, so it must run after FormatCategoryCombo has filled
    ''' the combo.
    ''' </summary>
    Private Sub ClearData()
        Try
            ' Set Control Properties and Clear Data
            txtAlias.MaxLength = 5
            ' Limits are reapplied on every clear: alias 5, name 50, description 512 characters.
            txtName.MaxLength = 50
            txtDescription.MaxLength = 512
            txtAlias.Text = ""
            txtName.Text = ""
            txtDescription.Text = ""
            chkActive.CheckState = CheckState.Checked
            With dtpCreationDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = GlobalState.DateFormat
                .MaxDate = GlobalState.StartDate
                .MinDate = GlobalState.EndDate
                .Value = GlobalState.StartDate
                .CalendarTodayDate = GlobalState.StartDate
            End With

            'Configure The Category 'Credit' to be required when 'Credit Management' is enabled
            If cboCategory.SelectedValue = ELTETIX.Libraries.Enumerations.gEnumPaymentCategorys.Credit Then
                ' A new entry in the Credit category starts with the credit process checked.
                chkCreditProcess.Visible = True
                chkCreditProcess.CheckState = CheckState.Checked
            Else
                chkCreditProcess.Visible = False
                chkCreditProcess.CheckState = CheckState.Unchecked
            End If

            'Set the Tags fields which are used to determine if the data was modified by the User
            SetTags()

        Catch ex As System.Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub SetTags()
        Try
            txtAlias.Tag = txtAlias.Text
            txtName.Tag = txtName.Text
            txtDescription.Tag = txtDescription.Text
            chkActive.Tag = chkActive.CheckState
            chkCreditProcess.Tag = chkCreditProcess.CheckState
            cboCategory.Tag = cboCategory.Text

        Catch ex As System.Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The creation date is not tagged, so changing only the date does not count as a modification.
    ''' On an exception the function returns False, so the close goes ahead without a prompt.
    ''' </summary>
    Private Function DataModified() As Boolean
        Try
            If txtAlias.Text <> txtAlias.Tag Or _
               txtDescription.Text <> txtDescription.Tag Or _
               txtName.Text <> txtName.Tag Or _
               chkCreditProcess.CheckState <> chkCreditProcess.Tag Or _
               chkActive.CheckState <> chkActive.Tag Or _
               cboCategory.Text <> cboCategory.Tag Then
                Return True
            Else
                Return False
            End If

        Catch ex As System.Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function

    Private Function ValidEntry() As Boolean
        Dim sMessage As String = ""
        Try
            'Name is a required field
            If Trim$(txtName.Text) = "" Then
                sMessage = ResourceHelper.GetLocalizedString(926, "")
            End If
            If Len(sMessage) Then
                ' The message is the prefix text, two line feeds, the field message, then the
                ' suffix text.
                sMessage = ResourceHelper.GetLocalizedString(528, "") & vbLf & vbLf & sMessage & ResourceHelper.GetLocalizedString(529, "")
                zaldetiaMsgBox.Show(sMessage, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtName.Focus()
                Return False
            End If

            'Category is a required field
            If Trim$(cboCategory.Text) = "" Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(927, ""), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            'Verify To prevent Dupes
            With PaymentData
                .Name = Trim$(txtAlias.Text)
                .Code = Trim$(txtName.Text)
                ' Name and Code are set on PaymentData before the check because IsNameAvailable
                ' works on the record's current values.
                If Not .IsNameAvailable() Then
                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(928, ""), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
            End With
            Return True

        Catch ex As System.Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function

    Private Function SaveData() As Boolean
        Dim PaymentCategoryId As Integer
        Try
            If Not ValidEntry() Then
                Return False
            End If

            'store tidy values into variables
            PaymentCategoryId = Val(DataAccess.GetStringValue("FeeCategoryID"))

            With PaymentData
                'Populate Field Values to be saved
                .RecordId = PaymentID
                .Name = Trim$(txtAlias.Text)
                .Code = Trim$(txtName.Text)
                .Remark = Trim$(txtDescription.Text)
                .StatusCode = chkActive.CheckState
                .Level = chkCreditProcess.CheckState

                'store the Fee Type code into table, depending on the value of cboFeeCategory
                If CInt(cboCategory.SelectedValue) = 1 Then
                    .Quantity = Val(cboCategory.SelectedValue)
                Else
                    .Quantity = 1 * cboCategory.SelectedValue
                End If

                ' The date is stored as text in GlobalState.DateFormat, the same format LoadData
                ' reads back.
                .Timestamp = Format$(dtpCreationDate.Value, GlobalState.DateFormat)

                'Saves the Data to the Database
                Return .Save()
            End With
        Catch ex As System.Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function

    Private Sub FormatCategoryCombo()
        Dim sSQL As String
        Try
            'PopCombo Boxes
            sSQL = "ZALDETIA.sp_ComboPopulate"
            sSQL = sSQL & " @ComboName = 'PaymentCategory', @Param1 = " & 4 & ", @Param2 = " & 5 & ", @Param3 = ''"
            DataAccess.BindDataGridView(sSQL, cboCategory, False, False)

        Catch ex As System.Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Names are compared in upper case, so the match ignores case. Only LoadData calls this, so a
    ''' new entry is never locked.
    ''' </summary>
    Private Sub DisableControls()

        'If Name is already in use in the system
        Dim myName As String = UCase(txtName.Text)
        If myName = "AUTHORIZENET" _
        OrElse myName = "BILL ME LATER" _
        OrElse myName = "CANCEL" _
        OrElse myName = "CHECK" _
        OrElse myName = "CHECK(EFT)" _
        OrElse myName = "CREDIT CARD" Then
            txtName.Enabled = False
        Else
            txtName.Enabled = True
        End If
    End Sub
#End Region

#Region " Events "

    Private Sub PropertyEditForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) _
                                           Handles MyBase.Activated
        Me.BringToFront()
    End Sub

    Private Sub frmPaymentMethod_Closing(ByVal sender As Object, _
                                         ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                                         Handles MyBase.FormClosing
        Try
            Dim nMsgResponse As Integer
            Dim sMessage As String = ""

            'Before we close the form,  check if data was modified
            If DataModified() Then
                sMessage = ResourceHelper.GetLocalizedString(531, "")
                nMsgResponse = zaldetiaMsgBox.Show(sMessage, GlobalState.MessageTitle, _
                                              MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, _
                                              MessageBoxDefaultButton.Button2)
                ' The default button is No. Yes saves and keeps the form open if the save fails;
                ' No closes without saving; Cancel or any other answer keeps the form open.
                Select Case nMsgResponse
                    Case DialogResult.Yes
                        'Save the Data on the Form
                        If Not SaveData() Then
                            'Unable to save,  Cancel the Close
                            e.Cancel = True
                        End If
                    Case DialogResult.No

                    Case Else
                        'Cancel the Close
                        e.Cancel = True
                End Select
            End If

            ' This is reset on every close attempt, including ones that were cancelled above.
            GlobalState.IsTrialMode = False
        Catch ex As System.Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub PaymentMethod_Load(ByVal sender As Object, ByVal e As System.EventArgs) _
                            Handles MyBase.Load

        Try

            'Set form Icon Using Main Icon
            Me.Icon = My.Forms.FloorPlanForm.Icon
            Me.AllowFormChrome = GlobalState.IsInitialized

            ' Above 96 DPI the header padding is tightened.
            If ELTETIX.Libraries.Common.GetDPI(Me) > 96 Then
                Me.hdrTitle.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
                Me.hdrProperties.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
            End If

            'Turn of Population Events until we have the data
            FormLoading = False

            'create new instance of the fee data class
            PaymentData = New PaymentRecord
            PaymentData.RecordId = PaymentID    'Assign the Data ID to be retrieved if any

            ' The alias is forced to upper case as it is typed.
            UiHelpers.SetUppercase(txtAlias)

            'Checks if the Default Controls is required and set getfocus events
            SetDefaultControls()

            'Populate Combo Boxes
            FormatCategoryCombo()

            'Indicate that Form Loading is Completed
            FormLoading = True

            'Assumes we have a new entry and clears the data 
            ClearData()

            If PaymentID > 0 Then
                hdrTitle.Text = ResourceHelper.GetLocalizedString(929, "")
                ' For an existing record only Save & Close and Cancel are offered.
                btnSave.Visible = False

                'Loads the Data
                If Not LoadData() Then
                    Me.Close()
                    Exit Sub
                End If
            Else
                hdrTitle.Text = ResourceHelper.GetLocalizedString(930, "")
            End If

        Catch ex As System.Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                              Handles btnSave.Click
        Try
            If Not SaveData() Then Exit Sub

            'Refresh The List
            My.Forms.ItemListForm.RefreshGrid(My.Forms.ItemListForm.dgList, False)

            'Clears the data for Another Entry
            ClearData()
            ' This clears the loaded ID so the next entry is not tied to the record just saved.
            PaymentData.RecordId = 0
            txtAlias.Focus()

        Catch ex As System.Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnSaveClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                   Handles btnSaveClose.Click
        Try
            ' SetTags runs after a successful save so the FormClosing check finds no changes and
            ' does not ask again.
            If Not SaveData() Then Exit Sub

            GlobalState.IsTrialMode = False

            'Set the Tags fields which are used to determine if the data was modified by the User
            SetTags()

            'Closes the Form
            Me.Close()

        Catch ex As System.Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                Handles btnCancel.Click
        Me.Close()
    End Sub
    '-------------------------------------------------------------------------------------
    ' Procedure: Default Field Behavior
    ' Purpose:   Contains all the functions which speicfies how a default control behavior
    '            should be.
    '-------------------------------------------------------------------------------------
#Region "Default Field Behavior "
    Private Sub SetDefaultControls()
        AddHandler txtAlias.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtName.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtDescription.GotFocus, AddressOf UiHelpers.SelectAllText
    End Sub
#End Region
    '-------------------------------------------------------------------------------------
    ' Procedure: cboCategory_SelectedIndexChanged
    ' Purpose: Determines if we should show the Credit process
    '-------------------------------------------------------------------------------------
    Private Sub cboCategory_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles cboCategory.SelectedIndexChanged
        ' FormLoading is False while the combo is being filled and True afterwards, so this
        ' handler ignores the change events raised during population.
        If Not FormLoading Then Exit Sub

        'Configure The Category 'Credit' to be required when 'Credit Management' is enabled
        If cboCategory.SelectedValue = ELTETIX.Libraries.Enumerations.gEnumPaymentCategorys.Credit Then
            chkCreditProcess.Visible = True
        Else
            chkCreditProcess.Visible = False
            ' A hidden credit box is always unchecked, so a non-credit category is never saved
            ' with the credit flag set.
            chkCreditProcess.Checked = False
        End If
    End Sub
#End Region

End Class
