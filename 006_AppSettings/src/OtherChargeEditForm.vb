' Adds or views one product definition record through a Customer object whose FirstName, LastName,
' Email, Address, Level and Type hold the alias, name, description, charge text, charge value and
' active flag. ShowForCharge stores the record id and opens the form modally. Load then builds the
' object, binds the charge list and clears the fields, and for a non-zero id fills them from the
' stored record. Each control's Tag keeps the last loaded or saved value, and FormClosing compares
' against it to decide whether to ask about saving. Every save path validates first and then
' writes all fields through Save.
Imports ComponentFactory.Krypton.Toolkit
Imports App.Core

Public Class OtherChargeEditForm

#Region "   Class-level Declarations"
    ''' <summary>
    ''' Record id, where 0 means a new record; it is read in Load, so it must be set before the form
    ''' is shown.
    ''' </summary>
    Private centryid As Integer
    ''' <summary>
    ''' Created fresh in Load and shared by the loading, validation and save routines, so they all
    ''' work on the same object.
    ''' </summary>
    Private productdefinition As Customer
    Private moldTimestamp As Byte() = New Byte() {0, 0, 0, 0, 0, 0, 0, 0}
    Private mblnFormLoadComplete As Boolean
#End Region

#Region "   Public Sub To Launch"

    ''' <summary>
    ''' The id is stored before ShowDialog because the Load event that runs inside ShowDialog reads
    ''' it.
    ''' </summary>
    Public Sub ShowForCharge(ByVal intentryid As Integer)
        centryid = intentryid
        Me.ShowDialog()
    End Sub

#End Region

#Region "   Class Level Form Functions"

    ''' <summary>
    ''' Returns False when Load reports no record or an exception is logged, and the form's Load
    ''' handler then closes the form.
    ''' </summary>
    Private Function LoadselectedPD() As Boolean
        Dim pd As Customer
        Try
            pd = productdefinition
            With pd
                If .Load Then
                    Me.txtAlias.Text = .FirstName
                    Me.txtName.Text = .LastName
                    Me.txtDescription.Text = .Email
                    Me.cboOtherCharge.Text = .Address
                    Me.chkActive.Checked = .Type
                    ' An already active record shows its Active box locked, so it cannot be
                    ' unticked here.
                    If Me.chkActive.Checked Then
                        Me.chkActive.Enabled = False
                    End If
                    ' Snapshotting right after filling makes an untouched loaded record count as
                    ' unchanged when the form closes.
                    PDSaveTags()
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
    ''' Blanks the three text boxes and ticks Active but leaves the charge selection as it is, then
    ''' snapshots so the empty form is not seen as a pending change.
    ''' </summary>
    Private Sub NewPD()

        Try
            '   Clear all fields
            Me.txtAlias.Text = ""
            Me.txtName.Text = ""
            Me.txtDescription.Text = ""
            Me.chkActive.CheckState = CheckState.Checked
            PDSaveTags()
        Catch ex As Exception
            Call GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The combo is tracked by SelectedIndex and the check box by CheckState, so a change of
    ''' selection or tick state counts as a change, not just a change of text.
    ''' </summary>
    Private Sub PDSaveTags()
        '   Sets Form control property Tag to current value 
        '   saved at current RecordSource
        Try
            txtAlias.Tag = txtAlias.Text
            txtName.Tag = txtName.Text
            txtDescription.Tag = txtDescription.Text
            cboOtherCharge.Tag = cboOtherCharge.SelectedIndex
            chkActive.Tag = chkActive.CheckState
        Catch ex As Exception
            Call GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Any one control differing from its Tag is enough, for example Alias Tag "" against typed
    ''' "AB" returns True.
    ''' </summary>
    Private Function PDChanged() As Boolean
        '   Determines if data currently on form is different from
        '   data saved in database
        If txtAlias.Tag <> txtAlias.Text Or _
            txtName.Tag <> txtName.Text Or _
            txtDescription.Tag <> txtDescription.Text Or _
            cboOtherCharge.Tag <> cboOtherCharge.SelectedIndex Or _
            chkActive.Tag <> chkActive.CheckState Then

            Return True

        End If
        Return False
    End Function

    ''' <summary>
    ''' Checks run in order (name, then charge, then Exists), and the first failure warns, focuses
    ''' the offending control and returns False.
    ''' </summary>
    Private Function PDValidated() As Boolean

        ' Trim makes a name of only spaces count as empty.
        If Trim(txtName.Text) = "" Then
            zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(660, "You must enter a Name for this Product Definition."), GlobalState.MessageTitle, _
                           MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtName.Focus()
            Return False
        End If

        If cboOtherCharge.SelectedValue Is Nothing Then
            zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(661, "You must choose an Other Charge to track fees for this Product Definition."), GlobalState.MessageTitle, _
                           MessageBoxButtons.OK, MessageBoxIcon.Warning)
            cboOtherCharge.Focus()
            Return False
        End If

        'ensure the details aren't already taken
        With productdefinition
            ' Alias and Name are copied onto the object trimmed, as the save stores them, so
            ' Exists checks the values that would be saved.
            .FirstName = Trim(txtAlias.Text)
            ' These assignments stay on the shared object even when validation then fails.
            .LastName = Trim(txtName.Text)
            If Not .Exists Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(662, "The Alias and/or Name you have entered already exist."), GlobalState.MessageTitle, _
                           MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtAlias.Focus()
                Return False
            End If
        End With
        Return True
    End Function

    Private Function SaveProductDefinition() As Boolean
        Dim pd As Customer

        Try
            ' Validation runs first, so an invalid form never reaches Save and returns False,
            ' which also keeps a closing form open.
            If Not PDValidated() Then
                Return False
            End If

            pd = productdefinition
            With pd
                .Id = centryid
                .FirstName = Trim(txtAlias.Text)
                .LastName = Trim(txtName.Text)
                .Email = Trim(txtDescription.Text)
                ' The charge is stored twice: its bound value in Level and its displayed text in
                ' Address.
                .Level = cboOtherCharge.SelectedValue
                .Address = cboOtherCharge.Text
                .Type = chkActive.CheckState
                Return .Save()
            End With

        Catch ex As Exception
            Call GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function

    Private Sub LoadOtherCharges()
        ' The same lookup name is passed to GetLastIndex after an add, so the two calls must keep
        ' naming the same list.
        Const xProcedure As String = "f_lkpProductI"
        Call DataAccess.BindDataGridView(xProcedure, cboOtherCharge, False, False)
    End Sub
#End Region


#Region "   Form Events"

    Private Sub OtherChargeEditForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub OtherChargeEditForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim intAnswer As Integer
        Dim strMessage As String

        strMessage = ""
        Try

            ' No prompt appears unless PDChanged finds a difference from the Tag snapshot.
            If PDChanged() Then

                strMessage = ResourceHelper.GetLocalizedString(531, "The details of the current Product Definition have changed. Do you want to save your changes?")
                intAnswer = zaldetiaMsgBox.Show(strMessage, GlobalState.MessageTitle, _
                               MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button3)

                ' Yes closes only when the save succeeds; No closes and discards the edits; Cancel
                ' and any other answer keep the form open, and Cancel is also the default button.
                Select Case intAnswer
                    Case vbYes
                        If Not SaveProductDefinition() Then e.Cancel = True

                    Case vbNo

                    Case Else
                        e.Cancel = True

                End Select

            End If
        Catch ex As Exception
            ' An exception here is logged without setting Cancel, so the form still closes.
            Call GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    Private Sub OtherChargeEditForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Try
            Me.Icon = My.Forms.FloorPlanForm.Icon

            Me.AllowFormChrome = GlobalState.IsInitialized


            ' Above the standard 96 DPI the header padding is tightened.
            If (ELTETIX.Libraries.Common.GetDPI(Me) > 96) Then
                Me.hdrTitle.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
            End If


            mblnFormLoadComplete = False

            '   Set text box max lengths
            UiHelpers.SetUppercase(txtAlias)
            ' Typed text is cut off at 5, 50 and 512 characters for alias, name and description.
            txtAlias.MaxLength = 5
            txtName.MaxLength = 50
            txtDescription.MaxLength = 512

            ' The object gets its id before the charge list is bound and before any record is
            ' loaded into it.
            productdefinition = New Customer
            productdefinition.Id = centryid

            AddEventsHandledByAll()

            LoadOtherCharges()

            NewPD()
            If centryid = 0 Then
                Me.hdrTitle.Text = ResourceHelper.GetLocalizedString(663, "New Product Definition...")
            Else
                Me.hdrTitle.Text = ResourceHelper.GetLocalizedString(664, "Selected Product Definition...")
                ' An existing record can be saved only through Save and Close, because the
                ' stay-open Save button is hidden.
                Me.btnSave.Visible = False
                If Not LoadselectedPD() Then
                    Me.Close()
                End If

            End If

            mblnFormLoadComplete = True
        Catch ex As Exception
            Call GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub


#Region "   Toolbar Button Handlers"

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles btnSave.Click
        Try

            ' After a successful save the list window is refreshed and the form is cleared and
            ' re-snapshotted for another entry.
            If SaveProductDefinition() Then
                AppAccessors.Forms.GetListWindow().RefreshList(AppAccessors.Forms.GetListWindow().dgList, False)
                Call NewPD()
                txtAlias.Focus()
                productdefinition.Id = 0
            End If
        Catch ex As Exception
            Call GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnSaveClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles btnSaveClose.Click

        Try

            If SaveProductDefinition() Then
                ' Re-snapshotting after the save makes PDChanged return False, so the close that
                ' follows asks no question.
                PDSaveTags()
                btnCancel_Click(sender, e)
            End If

        Catch ex As Exception
            Call GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles btnCancel.Click
        ' Closing raises FormClosing, which may still ask about unsaved changes or keep the form
        ' open.
        Me.Close()
    End Sub


#End Region

#End Region

#Region "   Control Events-By Group"

    Private Sub AddEventsHandledByAll()
        ' Each text box selects its whole content when it gains focus.
        AddHandler txtAlias.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtName.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtDescription.GotFocus, AddressOf UiHelpers.SelectAllText

    End Sub


    Private Sub btnAddOtherCharge_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddOtherCharge.Click
        Try
            ' The item count taken before the add dialog is how the handler tells whether a charge
            ' was actually added.
            Dim intpreviousrowcount As Integer = cboOtherCharge.Items.Count

            '   Set incomingID so the add dialog is actually used
            My.Forms.ChargeEditForm.OpenForRecord(0)
            ' Clearing the default instance means the next use of the charge form builds a new
            ' one.
            My.Forms.ChargeEditForm = Nothing

            LoadOtherCharges()

            ' For example, 4 items before and 4 after means nothing was added and the first item
            ' is selected; 5 after selects the index that GetLastIndex returns.
            If intpreviousrowcount = cboOtherCharge.Items.Count Then
                'add cancelled
                cboOtherCharge.SelectedIndex = 0
            Else
                cboOtherCharge.SelectedIndex = DataAccess.GetLastIndex("f_lkpProductI")
            End If
        Catch ex As Exception
            Call GlobalState.LogError(Me.Name & ".btnAddOtherCharge_Click", ex.Message, "")
        End Try
    End Sub

#End Region

End Class
