' Adds or edits one promotional letter record, using a Record3 object to read and write it. On
' load, LoadForm clears the fields and, when RecordId is positive, fills them through LoadObject.
' Both save buttons go through SaveObject, which checks the name and then calls Update or Save
' depending on the id. chkActive.Tag keeps the active flag as it was loaded, so a save can spot a
' change from inactive to active. RecordId and Title are read when the form loads, so they must be
' set before it is shown.
#Region " Namespaces "

Imports ComponentFactory.Krypton.Toolkit

#End Region

Public Class PromotionEditForm
    Inherits KryptonForm

#Region " Class-Level Variables "

    ''' <summary>
    ''' Prefix put in front of every error location passed to GlobalState.LogError from this form.
    ''' </summary>
    Private lcErrorLocation As String = "Letter Promotions Popup: "
    ''' <summary>
    ''' Zero or less means a new record; a positive value is the key of an existing one.
    ''' </summary>
    Private miRecordId As Integer
    Private mcTitle As String

#End Region

#Region " Properties "

    Public Property RecordId As Integer
        Get
            Return miRecordId
        End Get
        Set(ByVal value As Integer)
            miRecordId = value
        End Set
    End Property

    Public Property Title As String
        Get
            Return mcTitle
        End Get
        Set(ByVal value As String)
            mcTitle = value
        End Set
    End Property

#End Region

#Region " Private Functions "

    Private Sub LoadForm()

        Try

            txtPromoName.Text = ""
            txtDescription.Text = ""
            chkActive.Checked = True

            ' In edit mode btnSave is hidden, so Save and Close is the only save path left and the
            ' reset in btnSave_Click only ever runs for new records.
            If miRecordId <= 0 Then
                hdrTitle.Text = "New Promotional Letter"
                Me.Text = "Add New Promotional Letter"
            Else
                LoadObject()
                hdrTitle.Text = mcTitle
                Me.Text = "Edit Promotional Letter"
                btnSave.Visible = False
            End If

        Catch ex As Exception
            GlobalState.LogError(lcErrorLocation & "Loading Form", ex.Message, "")
        End Try

    End Sub

    Private Sub LoadObject()

        Dim lcPromoData As Record3 = Nothing

        Try

            lcPromoData = New Record3

            With lcPromoData
                .Key = miRecordId
                If .Load() Then
                    txtPromoName.Text = .Title
                    txtDescription.Text = .Description
                    chkActive.Checked = .IsActive
                    ' Keeps the loaded active flag so SaveObject can compare it with the checkbox
                    ' state when saving.
                    chkActive.Tag = .IsActive
                End If
            End With

        Catch ex As Exception
            GlobalState.LogError(lcErrorLocation & "Loading Business Object", ex.Message, "")
        Finally

            lcPromoData = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Returns a Boolean boxed as Object, and callers compare it with True; False covers a failed
    ''' check, a failed save or an exception.
    ''' </summary>
    Private Function SaveObject() As Object

        Dim iSaveSuccess As Boolean = False
        Dim lcPromoData As Record3 = Nothing

        Try

            ' A blank or whitespace-only name stops the save before any record object is created,
            ' so the caller keeps the form open.
            If txtPromoName.Text.Trim = "" Then
                zaldetiaMsgBox.Show("You must enter the letter promotion name before saving.", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If

            lcPromoData = New Record3

            With lcPromoData
                .Key = miRecordId
                .Title = txtPromoName.Text
                .Description = txtDescription.Text
                .IsActive = chkActive.Checked
                ' The same id test as LoadForm picks update versus insert, so the id must not
                ' change between loading and saving.
                If miRecordId > 0 Then
                    iSaveSuccess = .Update()
                Else
                    iSaveSuccess = .Save()
                End If
            End With

            If iSaveSuccess Then

                ' An unset Tag converts to False, so a new record saved as active also enters this
                ' branch; the success message appears only here, so other successful saves show
                ' nothing.
                If CBool(chkActive.Tag) = False And chkActive.Checked Then
                    lcPromoData.WriteLog(miRecordId)
                    zaldetiaMsgBox.Show("Letter Promotion saved and updated successfully!", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

            Else
                zaldetiaMsgBox.Show("There was a problem saving your letter promotion. Please try again!", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            Return iSaveSuccess

        Catch ex As Exception
            GlobalState.LogError(lcErrorLocation & "Saving Business Object", ex.Message, "")
            Return False
        Finally

            lcPromoData = Nothing

        End Try

    End Function

    Private Sub Set_Initial_Values()

        Try

            ' Copies each field's current value into its Tag, and chkActive.Tag is the value
            ' SaveObject compares against.
            txtPromoName.Tag = txtPromoName.Text
            txtDescription.Tag = txtDescription.Text
            chkActive.Tag = chkActive.Checked

        Catch ex As Exception
            GlobalState.LogError(lcErrorLocation & "Setting Form Values", ex.Message, "")
        End Try

    End Sub

#End Region

#Region " Event Procedures "

    Private Sub PromotionEditForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Try
            ' Reuses the icon of the default FloorPlanForm instance.
            Me.Icon = My.Forms.FloorPlanForm.Icon
            Me.AllowFormChrome = GlobalState.IsInitialized
            LoadForm()
        Catch ex As Exception
            GlobalState.LogError(lcErrorLocation & "Loading Form", ex.Message, "")
        End Try

    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        Try
            If SaveObject() = True Then
                ' Resetting the id to zero makes LoadForm switch to new-record mode and clear the
                ' fields, ready for the next entry.
                miRecordId = 0
                LoadForm()
            End If
        Catch ex As Exception
            GlobalState.LogError(lcErrorLocation & "Saving and Closing Form", ex.Message, "")
        End Try

    End Sub

    Private Sub btnSaveClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveClose.Click

        Try
            ' The form closes only after a successful save, so a failed check or save leaves the
            ' user's input in place.
            If SaveObject() = True Then Me.Close()
        Catch ex As Exception
            GlobalState.LogError(lcErrorLocation & "Saving and Closing Form", ex.Message, "")
        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Try
            Me.Close()
        Catch ex As Exception
            GlobalState.LogError(lcErrorLocation & "Closing Form", ex.Message, "")
        End Try

    End Sub

#End Region
End Class
