' A dialog for creating a new UserRecord or editing an existing one through a set of text boxes
' and an active checkbox. Load builds a fresh record, clears the controls and, for a nonzero id,
' fills them from the stored record. Each control's Tag holds a snapshot of its value, taken after
' clearing, filling or saving. Dirty compares the live values with those snapshots so that closing
' can offer to save. SaveData runs FormValid, copies the controls into the record and saves it.
Imports ELTETIX.Libraries

Public Class ContactEditForm

    ''' <summary>
    ''' Id passed to ShowEditor, where zero means a new record. It is copied into the record's
    ''' RecordId on load and on every save, and it also filters the tblCompanyAddress_D count in
    ''' FillData.
    ''' </summary>
    Private pWarehouseId As Integer

    ''' <summary>
    ''' Created fresh in ContactEditForm_Load and then shared by FillData, FormValid and SaveData.
    ''' </summary>
    Private moWarehouse As UserRecord

#Region "Form Code"

    Private _objWarehousePack As Byte() = {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}


    ''' <summary>
    ''' Zero opens the dialog for a new record and any other value edits that record. The id must be
    ''' set before ShowDialog because ContactEditForm_Load reads it.
    ''' </summary>
    Public Sub ShowEditor(ByVal pId As Integer)
        pWarehouseId = pId
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Loads the record for the RecordId set in Load and returns False when the load fails or
    ''' throws, which makes Load close the form. It snapshots the values at the end, so freshly
    ''' loaded data does not count as a change.
    ''' </summary>
    Private Function FillData() As Boolean
        Try
            With moWarehouse
                If .Load Then
                    Me.txtName.Text = .FirstName
                    Me.txtDescription.Text = .LastName
                    Me.txtCity.Text = .Address
                    Me.txtState.Text = .City
                    Me.ZipBox.Text = .Region
                    Me.txtCountry.Text = .PostalCode
                    Me.txtPhone.Text = .Phone
                    Me.txtFax.Text = .Email
                    Me.txtEmail.Text = .Fax
                    Me.txtURL.Text = .Notes
                    Me.chkActive.Checked = .Status <> 0

                    ' The id is concatenated into the filter, so id 7 gives "AddressBookNo= 7".
                    ' When rows exist and the record is active, the checkbox is locked so it
                    ' cannot be unchecked. When rows exist but the box is unchecked, Enabled keeps
                    ' its current value.
                    Dim WarehouseExiststest As Integer = DataAccess.GetIntScalar("tblCompanyAddress_D", "AddressBookNo= " & pWarehouseId & "")
                    If (WarehouseExiststest > 0) Then
                        If Me.chkActive.Checked = True Then

                            Me.chkActive.Enabled = False
                        End If
                    Else
                        Me.chkActive.Enabled = True
                    End If
                    Call GetTagValues()
                Else
                    Return False
                End If

            End With
            Return True
        Catch ex As Exception
            Call GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Blanks every text box and checks Active before snapshotting, so an untouched new form is not
    ''' dirty when closed.
    ''' </summary>
    Private Sub ClearData()
        Try
            With Me
                .txtName.Text = ""
                .txtDescription.Text = ""
                .txtCity.Text = ""
                .txtState.Text = ""
                .ZipBox.Text = ""
                .txtCountry.Text = ""
                .txtPhone.Text = ""
                .txtFax.Text = ""
                .txtEmail.Text = ""
                .txtURL.Text = ""

                .chkActive.CheckState = CheckState.Checked
            End With
            Call GetTagValues()
        Catch ex As Exception
            Call GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Snapshots each control into its Tag, storing the CheckState for the checkbox. Dirty compares
    ''' against these snapshots.
    ''' </summary>
    Private Sub GetTagValues()
        Try
            With Me
                .txtName.Tag = .txtName.Text
                .txtDescription.Tag = .txtDescription.Text
                .txtCity.Tag = .txtCity.Text
                .txtState.Tag = .txtState.Text
                .ZipBox.Tag = .ZipBox.Text
                .txtCountry.Tag = .txtCountry.Text
                .txtPhone.Tag = .txtPhone.Text
                .txtFax.Tag = .txtFax.Text
                .txtEmail.Tag = .txtEmail.Text
                .txtURL.Tag = .txtURL.Text
                .chkActive.Tag = .chkActive.CheckState
            End With
        Catch ex As Exception
            Call GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Or evaluates every comparison, and any single difference returns True. For example, if the
    ''' loaded name is "North" and the user types "North2", the form reports unsaved changes.
    ''' </summary>
    Private Function Dirty() As Boolean
        Try
            If Me.txtName.Tag <> Me.txtName.Text Or _
               Me.txtDescription.Tag <> Me.txtDescription.Text Or _
               Me.txtCity.Tag <> Me.txtCity.Text Or _
               Me.txtState.Tag <> Me.txtState.Text Or _
               Me.ZipBox.Tag <> Me.ZipBox.Text Or _
               Me.txtCountry.Tag <> Me.txtCountry.Text Or _
               Me.txtPhone.Tag <> Me.txtPhone.Text Or _
               Me.txtFax.Tag <> Me.txtFax.Text Or _
               Me.txtEmail.Tag <> Me.txtEmail.Text Or _
               Me.txtURL.Tag <> Me.txtURL.Text Or _
               Me.chkActive.Tag <> Me.chkActive.CheckState Then
                Return True
            End If
            Return False
        Catch ex As Exception
            Call GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' The checks run in a fixed order: name not blank after trimming, then the email pattern, then
    ''' name availability. The first check that fails shows a message, focuses its field and returns
    ''' False. An empty email skips the pattern check.
    ''' </summary>
    Private Function FormValid() As Boolean
        Try
            Dim lcErr As String = ""
            If Trim(Me.txtName.Text) = "" Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(557, "NAME field is required."), GlobalState.MessageTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                Me.txtName.Focus()
                Return False
            End If

            If Trim(Me.txtEmail.Text) <> "" Then
                If Not (Me.txtEmail.Text Like "*?@?*.?*") Then
                    lcErr = ResourceHelper.GetLocalizedString(558, "Email Address is invalid.  Please try again.")
                    zaldetiaMsgBox.Show(lcErr, GlobalState.MessageTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                    Me.txtEmail.Focus()
                    Return False
                End If
            End If

            With moWarehouse
                ' The untrimmed name is assigned before IsAvailable so the check sees what was
                ' typed. SaveData later stores the trimmed value.
                .FirstName = Me.txtName.Text
                If Not (.IsAvailable) Then
                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(559, "Name is already in use.  Please enter a different one."), GlobalState.MessageTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                    Me.txtName.Focus()
                    Return False
                End If
            End With
            Return True
        Catch ex As Exception
            Call GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' Returns the result of Save, or False if validation fails or any step throws.
    ''' </summary>
    Private Function SaveData() As Boolean
        Try

            If Not (FormValid()) Then Return False
            With moWarehouse
                ' For a new record this is zero, which tells Save to create a record rather than
                ' update one.
                .RecordId = pWarehouseId
                .FirstName = Trim(Me.txtName.Text)
                .LastName = Trim(Me.txtDescription.Text)
                .Address = Me.txtCity.Text
                .City = Me.txtState.Text
                .Region = Me.ZipBox.Text
                .PostalCode = Me.txtCountry.Text
                .Phone = Me.txtPhone.Text
                .Email = Me.txtFax.Text
                .Fax = Me.txtEmail.Text
                .Notes = Me.txtURL.Text
                ' CheckState converts to a byte: Checked gives 1 and Unchecked gives 0. FillData
                ' reads any nonzero Status back as checked.
                .Status = CByte(Me.chkActive.CheckState)
                Return .Save
            End With
        Catch ex As Exception
            Call GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs once from Load. Each call adds another GotFocus handler, so calling it again would
    ''' select the text twice per focus.
    ''' </summary>
    Private Sub SetControls()
        AddHandler Me.txtName.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler Me.txtDescription.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler Me.txtCity.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler Me.txtState.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler Me.ZipBox.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler Me.txtCountry.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler Me.txtPhone.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler Me.txtFax.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler Me.txtEmail.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler Me.txtURL.GotFocus, AddressOf UiHelpers.SelectAllText
    End Sub

#End Region

#Region "Form Events"

    Private Sub ContactEditForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' When there are changes, the Yes/No/Cancel prompt defaults to No. Yes saves and keeps the
    ''' form open if the save fails. No closes without saving. Cancel, or any other result, keeps
    ''' the form open. The floor plan timer restart below runs even when closing is cancelled.
    ''' </summary>
    Private Sub ContactEditForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            Dim llResponse As Integer
            Dim lcMessage As String = ""
            If Dirty() Then
                lcMessage = ResourceHelper.GetLocalizedString(531, "Do you want to save your changes?")
                llResponse = zaldetiaMsgBox.Show(lcMessage, GlobalState.MessageTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)

                Select Case llResponse
                    Case MsgBoxResult.Yes
                        If Not (SaveData()) Then
                            e.Cancel = True
                        End If
                    Case MsgBoxResult.No
                    Case Else
                        e.Cancel = True
                End Select
            End If
            My.Forms.FloorPlanForm.timerNetwork.Start()
        Catch ex As Exception
            Call GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Order matters here: the record and its RecordId must exist before ClearData and FillData
    ''' run. Above 96 DPI, the header padding shrinks, the link text is shortened and the link moves
    ''' up 10 pixels.
    ''' </summary>
    Private Sub ContactEditForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = My.Forms.FloorPlanForm.Icon
            Me.AllowFormChrome = GlobalState.IsInitialized
            If (Common.GetDPI(Me) > 96) Then
                hdrTitle.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
                lnkCopyFrom.Text = "use main address"
                lnkCopyFrom.Top = lnkCopyFrom.Top - 10
            End If
            Call SetControls()
            Me.txtName.MaxLength = 50
            Me.txtDescription.MaxLength = 512
            moWarehouse = New UserRecord
            moWarehouse.RecordId = pWarehouseId
            Call ClearData()
            If pWarehouseId = 0 Then
                Me.hdrTitle.Text = ResourceHelper.GetLocalizedString(560, "New Warehouse")
            Else
                Me.hdrTitle.Text = ResourceHelper.GetLocalizedString(561, "Edit Warehouse")
                ' Editing hides the Save button, so only the save-and-clear flow of btnSave_Click
                ' applies to new entries.
                Me.btnSave.Visible = False
                If Not (FillData()) Then
                    ' Closing from Load abandons the dialog when the record cannot be loaded.
                    Me.Close()
                End If
            End If

        Catch ex As Exception
            Call GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Button Events"

    ''' <summary>
    ''' After a successful save, the control center grid is refreshed and the form is cleared for
    ''' another entry. Resetting RecordId keeps the next save a new record, and pWarehouseId is also
    ''' zero here because the button is shown only for new records.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            If SaveData() Then
                AppAccessors.Forms.GetControlCenter().DoUserGridAction(AppAccessors.Forms.GetControlCenter().dgList, False)
                'we only save/clear when adding
                Call ClearData()
                Me.txtName.Focus()
                moWarehouse.RecordId = 0
                Call GlobalState.LoadTrialDaysRemaining()
            End If
        Catch ex As Exception
            Call GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    Private Sub btnSaveClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveClose.Click
        Try
            If SaveData() Then
                ' Re-snapshotting makes Dirty return False, so FormClosing closes without
                ' prompting again.
                Call GetTagValues()
                btnCancel_Click(sender, e)
                Call GlobalState.LoadTrialDaysRemaining()
            End If
        Catch ex As Exception
            Call GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            Me.Close()
        Catch ex As Exception
            Call GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Copies address and contact fields from RecordDetails into the text boxes and leaves the name
    ''' and description untouched. If LoadRecordDetails returns False, nothing changes. Copied
    ''' values differ from the Tags, so closing afterwards asks to save.
    ''' </summary>
    Private Sub lnkCopyFrom_LinkClicked(sender As Object, e As System.EventArgs) Handles lnkCopyFrom.LinkClicked
        Try
            Dim loAddr As New RecordDetails
            With loAddr
                If .LoadRecordDetails Then
                    Me.txtCity.Text = .Address
                    Me.txtState.Text = .City
                    Me.ZipBox.Text = .Region
                    Me.txtCountry.Text = .Country
                    Me.txtPhone.Text = .PostalCode
                    Me.txtFax.Text = .Phone
                    Me.txtEmail.Text = .Email
                    Me.txtURL.Text = .Website
                End If
            End With
        Catch Ex As Exception
            Call GlobalState.LogError(Ex.Source, Ex.Message, "")
        End Try
    End Sub
#End Region


End Class
