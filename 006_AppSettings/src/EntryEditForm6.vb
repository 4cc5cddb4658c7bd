''' <summary>
''' Dialog for adding or editing one coded entry. An id of 0 opens it for a new entry; any other id
''' loads that record for editing.
''' </summary>
Public Class EntryEditForm6
    Private iTaxbasisId As Integer
    Private oTaxBasis As Record2

#Region " Form Resource Declarations "

    Private resourceData() As Byte = {0, 0, 0, 0, 0, 0, 0, 0}

#End Region

#Region " Launching Module "

    Sub New() 'To initialize class

        MyBase.New()
        InitializeComponent() 'Initialize Windows Form Designer generated code

    End Sub

    ' Show the form for the given record
    Public Sub ShowForEntry(ByVal pTaxBasisId As Integer)

        ' Capture passed tax basis Id
        iTaxbasisId = pTaxBasisId

        ' Show us modally
        Me.ShowDialog()

    End Sub

    ' Display record
    Private Function m_DisplayData() As Boolean
        Try

            '*** EXIT POINT

            ' Setup business object
            With oTaxBasis

                '*** EXIT POINT

                If Not .Load() Then
                    Return False
                End If

                ' Display details
                txtAlias.Text = .FirstName
                txtName.Text = .LastName
                txtDescription.Text = .Email
                ' Any nonzero status shows as checked. On save the CheckState value is written
                ' back, with 0 for unchecked and 1 for checked.
                chkActive.Checked = CBool(.Status)

                ' Check whether the record is referenced
                If DataAccess.GetIntScalar(Global.App.Localization.ProcessMemoryHelper.ResolveName(53948), Global.App.Localization.ProcessMemoryHelper.ResolveName(53952) & iTaxbasisId & Global.App.Localization.ProcessMemoryHelper.ResolveName(53956)) > 0 Then

                    ' Leave active disabled when already selected
                    If chkActive.Checked Then
                        ' A referenced entry that is active is locked, so it cannot be deactivated
                        ' while in use. A referenced entry that is inactive stays editable, so it
                        ' can be made active again.
                        chkActive.Enabled = False
                    End If

                Else

                    ' Leave active enabled when not selected
                    chkActive.Enabled = True

                End If

                ' Capture data for dirty checking
                m_KeepTagData()

            End With

            ' On False the caller closes the form.
            Return True

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function

    ' Clear form
    Private Sub m_ClearData()
        Try
            txtAlias.Text = ""
            txtName.Text = ""
            txtDescription.Text = ""
            ' New entries start out active.
            chkActive.CheckState = CheckState.Checked

            ' Capture data for dirty checking
            m_KeepTagData()

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")

        End Try
    End Sub

    ' Capture current form data and save into controll's Tags
    Private Sub m_KeepTagData()
        Try
            ' Capture data for dirty checking
            txtAlias.Tag = txtAlias.Text
            txtName.Tag = txtName.Text
            txtDescription.Tag = txtDescription.Text
            chkActive.Tag = chkActive.CheckState

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")

        End Try
    End Sub

    ' Check current form data for dirty
    Private Function m_IsDirty() As Boolean
        ' Each control's Tag holds the value from the last load, clear or save. Or evaluates all
        ' four comparisons. The Tags are set in Load before the form can close, so they are never
        ' empty here.
        If txtAlias.Tag <> txtAlias.Text Or _
            txtName.Tag <> txtName.Text Or _
            txtDescription.Tag <> txtDescription.Text Or _
            chkActive.Tag <> chkActive.CheckState Then

            ' Dirty
            Return True
        End If

        ' Not dirty
        Return False
    End Function

    ' Form validation
    Private Function m_IsValid() As Boolean

        '*** EXIT POINT

        ' Check 'name'
        If Trim(txtName.Text) = "" Then
            ' A name made only of spaces counts as empty.
            zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(912, Global.App.Localization.ProcessMemoryHelper.ResolveName(53960)), GlobalState.MessageTitle, zaldetiaMessageBox.MessageBoxButtons.OK, zaldetiaMessageBox.MessageBoxIcon.Exclamation)
            txtName.Focus()
            Return False
        End If

        With oTaxBasis

            '*** EXIT POINT

            ' Data validation business rules
            .FirstName = Trim(txtAlias.Text)
            .LastName = Trim(txtName.Text)
            ' Alias and name are copied into the record first, so the uniqueness check tests the
            ' values that will be stored.
            If Not .CheckUnique() Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(913, Global.App.Localization.ProcessMemoryHelper.ResolveName(53964)), GlobalState.MessageTitle, zaldetiaMessageBox.MessageBoxButtons.OK, zaldetiaMessageBox.MessageBoxIcon.Exclamation)
                txtName.Focus()
                Return False
            End If

        End With

        ' Keep going
        Return True
    End Function

    ' Save: 'Save' button / space bar click event
    Private Function m_Save() As Boolean
        Try

            '*** EXIT POINT

            ' Check form validation
            If Not m_IsValid() Then
                Return False
            End If

            With oTaxBasis

                '*** EXIT POINT

                ' Save current details
                .Id = iTaxbasisId
                ' Text is trimmed only when it is stored.
                .FirstName = Trim(txtAlias.Text)
                .LastName = Trim(txtName.Text)
                .Email = Trim(txtDescription.Text)
                .Status = chkActive.CheckState
                Return .Save()
            End With

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False

        End Try
    End Function

#End Region

#Region " Form Events "

    ' Activated
    Private Sub EntryEditForm6_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()

    End Sub

    ' Closing
    Private Sub EntryEditForm6_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim sAns As String = ""
        Try

            ' Exit if we are not dirty
            If Me.m_IsDirty Then
                sAns = ResourceHelper.GetLocalizedString(531, Global.App.Localization.ProcessMemoryHelper.ResolveName(53968))
                ' No is the default button, so pressing Enter does not save.
                Select Case zaldetiaMsgBox.Show(sAns, GlobalState.MessageTitle, zaldetiaMessageBox.MessageBoxButtons.YesNoCancel, zaldetiaMessageBox.MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                    Case CType(MsgBoxResult.Yes, Integer)
                        ' If the save fails validation or throws, closing is cancelled so the
                        ' edits stay on screen.
                        If Not m_Save() Then
                            e.Cancel = True
                        End If
                    Case CType(MsgBoxResult.No, Integer)
                    ' Cancel, or any other answer, keeps the form open.
                    Case Else
                        e.Cancel = True
                End Select
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")

        End Try
    End Sub

    ' Load
    Private Sub EntryEditForm6_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            ' Get main form icon
            Me.Icon = My.Forms.FloorPlanForm.Icon

            ' Format form
            Me.AllowFormChrome = GlobalState.IsInitialized

            ' Enhance for hi-DPI devices
            If ELTETIX.Libraries.Common.GetDPI(Me) > 96 Then
                ' Above 96 DPI the header padding is reduced.
                hdrTitle.StateCommon.Content.Padding = New Padding(-1, -2, -1, -2)
            End If

            ' Convert the case of the alias textbox
            UiHelpers.SetUppercase(txtAlias)

            ' Set length values
            txtAlias.MaxLength = 5
            txtName.MaxLength = 50
            txtDescription.MaxLength = 512

            ' Set our tax basis as new
            oTaxBasis = New Record2
            ' The id is set here so that loading the record in m_DisplayData reads the requested
            ' entry.
            oTaxBasis.Id = iTaxbasisId

            ' Set up form events (flow / click / changes checking)
            AssociateEvents()

            ' Set all fields to clear
            Call m_ClearData()

            ' An id of 0 means a new entry. Otherwise the record is loaded and the save-and-new
            ' button is hidden, so only save-and-close can store an edit.
            If iTaxbasisId = 0 Then
                ' Make up the label
                hdrTitle.Text = ResourceHelper.GetLocalizedString(914, Global.App.Localization.ProcessMemoryHelper.ResolveName(53972))
            Else

                ' Change our header to an edit description
                hdrTitle.Text = ResourceHelper.GetLocalizedString(915, Global.App.Localization.ProcessMemoryHelper.ResolveName(53976))

                ' Make save invisible
                btnSave.Visible = False

                ' Setup form for existing record
                If Not m_DisplayData() Then
                    ' The form closes at once if the record cannot be loaded or reading it throws.
                    Me.Close()
                End If
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")

        End Try
    End Sub

#End Region

#Region " Button Events "

    ' Save and Re-entry
    Private Sub doSaveAndNew(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' After saving, the settings list is refreshed and the fields are cleared. The record id
        ' is reset to 0 so the next save creates another entry.
        Try
            ' Save current information
            If m_Save() Then

                ' Refresh the list on the settings form
                Global.App.Core.AppAccessors.Forms.SettingsForm.RefreshReferences(Global.App.Core.AppAccessors.Forms.SettingsForm.dgList, False)

                ' Clear form
                Call m_ClearData()

                ' Set cursor focus to 'alias'
                txtAlias.Focus()

                ' Set record identity to new
                oTaxBasis.Id = 0
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")

        End Try
    End Sub

    ' Save and Close
    Private Sub doSave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveClose.Click
        ' After a successful save the Tags are refreshed, so the closing handler sees no changes
        ' and does not ask again.
        Try
            ' Save current information
            If m_Save() Then

                ' Capture new data
                m_KeepTagData()

                ' Exit
                doClose(sender, e)

            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")

        End Try
    End Sub

    ' Close
    Private Sub doClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()

    End Sub

#End Region

#Region " Form Functions "

    ' Set up form events (flow / click / changes checking)
    Private Sub AssociateEvents()
        'Focus events for tagging for changes (To be dropped into the gotfocus events)
        AddHandler txtAlias.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtDescription.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtName.GotFocus, AddressOf UiHelpers.SelectAllText
    End Sub

#End Region

End Class
