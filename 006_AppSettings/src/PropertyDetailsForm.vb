' Shows a form for editing one stored record of name, address, contact and two images, and writes
' the edits back through RecordDetails. On load, LoadForm fills the text boxes and pictures and
' SetTagLoadValue copies each box's text into its Tag as a baseline. isFieldDirty compares Text
' against Tag, plus a logo-changed flag, to decide whether saving or a close prompt is needed.
' UpdateFields validates with VerifyThat, then copies the boxes back and saves. On closing, the
' trimmed box values are also pushed into GlobalState and shown on FloorPlanForm.
Imports ELTETIX.Libraries

Public Class PropertyDetailsForm

#Region " Private Member Variables "

    ''' <summary>
    ''' Created in the Load handler before LoadForm runs, and shared by LoadForm and UpdateFields as
    ''' the single record being read and saved.
    ''' </summary>
    Private m_Properties As RecordDetails
    ''' <summary>
    ''' Set True whenever the logo is picked or removed, since picture changes have no Tag baseline;
    ''' SetTagLoadValue clears it.
    ''' </summary>
    Private m_bLogoAddedOrUpdated As Boolean
#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Returns False if the record cannot be read or an exception is logged, and the Load handler
    ''' then closes the form.
    ''' </summary>
    Private Function LoadForm() As Boolean
        Try
            With m_Properties

                If .LoadRecordDetails() = False Then
                    Return False
                Else
                    txtPropertyName.Text = .Title
                    txtAddress.Text = .Subtitle
                    txtCity.Text = .Address
                    txtState.Text = .City
                    ZipBox.Text = .Region
                    txtCountry.Text = .Country
                    txtPhone.Text = .PostalCode
                    txtFax.Text = .Phone
                    txtEmail.Text = .Email
                    txtURL.Text = .Website

                    ' The two pictures are not part of the Tag baseline, so only the logo flag
                    ' marks a picture change as dirty.
                    picLogo.Image = .PrimaryImage
                    picHeaderImage.Image = .SecondaryImage

                End If
            End With

            ' Records the loaded text as the baseline for isFieldDirty; without it every non-empty
            ' box would read as changed.
            SetTagLoadValue()

            Return True
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        Finally
            ' Runs on every path, including the early Return False, so the shared reader is always
            ' closed after a load attempt.
            GlobalState.DatabaseReader.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns False both when nothing changed and when validation fails, so the OK button keeps
    ''' the form open in either case.
    ''' </summary>
    Private Function UpdateFields() As Boolean
        Try
            If isFieldDirty() = False Then
                Return False 'no changes are needed
            End If

            If VerifyThat() = False Then
                Return False
            End If

            With m_Properties

                .Title = txtPropertyName.Text
                .Subtitle = txtAddress.Text
                .Address = txtCity.Text
                .City = txtState.Text
                .Region = ZipBox.Text
                .Country = txtCountry.Text
                .PostalCode = txtPhone.Text
                .Phone = txtFax.Text
                .Email = txtEmail.Text
                .Website = txtURL.Text

                ' The logo-changed flag is what gets saved as IsPublished.
                .IsPublished = m_bLogoAddedOrUpdated
                .PrimaryImage = picLogo.Image
                .SecondaryImage = picHeaderImage.Image

                ' The save result becomes this method's result, so a failed save keeps the form
                ' open.
                Return .SaveRecordDetails(False)
            End With
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        Finally
        End Try
    End Function

    ''' <summary>
    ''' True when any box's Text differs from the Tag stored at load or after a save, or when the
    ''' logo was added or removed.
    ''' </summary>
    Private Function isFieldDirty() As Boolean
        If txtPropertyName.Tag <> txtPropertyName.Text Or txtAddress.Tag <> txtAddress.Text Or txtCity.Tag <> txtCity.Text Or txtState.Tag <> txtState.Text Or ZipBox.Tag <> ZipBox.Text Or txtCountry.Tag <> txtCountry.Text Or txtPhone.Tag <> txtPhone.Text Or txtFax.Tag <> txtFax.Text Or txtEmail.Tag <> txtEmail.Text Or txtURL.Tag <> txtURL.Text Or m_bLogoAddedOrUpdated Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Only the property name is required. Once that is present, the email format and the chosen
    ''' image size are checked.
    ''' </summary>
    Private Function VerifyThat() As Boolean
        Dim sMsg As String = ""
        Dim fi As IO.FileInfo
        If Trim(txtPropertyName.Text) = "" Then
            sMsg &= ResourceHelper.GetLocalizedString(181, "sa181")
        End If
        ' Len gives a nonzero length when a message was added, which counts as True here.
        If Len(sMsg) Then
            sMsg = ResourceHelper.GetLocalizedString(528, "Property Information is Incomplete.") & vbNewLine & vbNewLine & sMsg & vbNewLine & ResourceHelper.GetLocalizedString(529, "Please complete the required fields.")
            zaldetiaMsgBox.Show(sMsg, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        Else
            If txtEmail.Text.Trim.Length > 0 Then 'validate email entries
                If Not txtEmail.Text Like "*?@?*.??*" Then
                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(558, "sa558"), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
            End If

            ' Skips the size check when no file was chosen or the dialog still holds its default
            ' name text.
            If OpenFileDialog1.FileName <> "" And OpenFileDialog1.FileName <> "OpenFileDialog1" Then
                fi = New System.IO.FileInfo(OpenFileDialog1.FileName)
                ' The size is measured in thousands of bytes, so a file of 350,000 bytes gives 350
                ' and is rejected.
                If fi.Length / 1000 > 300 Then
                    zaldetiaMsgBox.Show("The selected image size is above the maximum size limit." & vbNewLine & "Please select another image or reduce the image" & vbNewLine & "size using a graphics editing program.", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ' Exit Function here returns the Boolean default False, so the save is
                    ' blocked.
                    Exit Function
                End If
            End If
            Return True
        End If
    End Function

    ''' <summary>
    ''' Called after loading and after a successful OK, so that a later close does not prompt about
    ''' values already saved.
    ''' </summary>
    Private Sub SetTagLoadValue()
        txtPropertyName.Tag = txtPropertyName.Text
        txtAddress.Tag = txtAddress.Text
        txtCity.Tag = txtCity.Text
        txtState.Tag = txtState.Text
        ZipBox.Tag = ZipBox.Text
        txtCountry.Tag = txtCountry.Text
        txtPhone.Tag = txtPhone.Text
        txtFax.Tag = txtFax.Text
        txtEmail.Tag = txtEmail.Text
        txtURL.Tag = txtURL.Text
        m_bLogoAddedOrUpdated = False
    End Sub

#End Region

#Region " Form Events "

    Private Sub frmDTO_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.BringToFront()
        ' Locks the same five boxes whose GlobalState values the Closing handler replaces from
        ' AppSettings under this condition.
        If AppSettings.IsActivated And Not AppSettings.IsReadOnly Then
            txtPropertyName.Enabled = False
            txtCity.Enabled = False
            txtState.Enabled = False
            ZipBox.Enabled = False
            txtCountry.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Offers to save unsaved changes. Yes saves and cancels the close if saving fails, No discards
    ''' them, and any other answer cancels the close.
    ''' </summary>
    Private Sub frmDTO_Closing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Dim MsgBoxResult As Integer
            Dim strMsg As String = ""
            If isFieldDirty() Then
                strMsg = ResourceHelper.GetLocalizedString(531, "sa531")
                MsgBoxResult = zaldetiaMsgBox.Show(strMsg, GlobalState.MessageTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                Select Case MsgBoxResult
                    Case Microsoft.VisualBasic.MsgBoxResult.Yes
                        If UpdateFields() = False Then
                            e.Cancel = True
                        End If
                    Case Microsoft.VisualBasic.MsgBoxResult.No
                        'don't do anything
                    Case Else
                        e.Cancel = True
                End Select
            End If

            ' These assignments run whether or not the close was cancelled above, so GlobalState
            ' reflects the current box contents either way.
            GlobalState.LicenseType = Trim(txtPropertyName.Text)
            GlobalState.LicenseEdition = Trim(txtAddress.Text)
            GlobalState.LicenseCount = Trim(txtCity.Text)
            GlobalState.LicenseExpiry = Trim(txtState.Text)
            GlobalState.LicenseHolder = Trim(ZipBox.Text)
            GlobalState.LicenseProduct = Trim(txtCountry.Text)
            GlobalState.LicenseRegion = Trim(txtPhone.Text)
            GlobalState.LicenseMode = Trim(txtFax.Text)
            GlobalState.LicenseLevel = Trim(txtEmail.Text)
            GlobalState.LicenseStatus = Trim(txtURL.Text)

            ' Under this condition, five of the values just copied are replaced by AppSettings
            ' values.
            If AppSettings.IsActivated And Not AppSettings.IsReadOnly Then
                GlobalState.LicenseType = AppSettings.ProductVersion
                GlobalState.LicenseCount = AppSettings.SerialNumber
                GlobalState.LicenseExpiry = AppSettings.SupportEmail
                GlobalState.LicenseHolder = AppSettings.WebSite
                GlobalState.LicenseProduct = AppSettings.SupportPhone
            End If

            My.Forms.FloorPlanForm.TextExtra = GlobalState.LicenseType
            ' Each space becomes a line break, so "Grand Hotel" shows on two lines in the label.
            My.Forms.FloorPlanForm.lblCompanyName.Text = Replace(GlobalState.LicenseType, " ", vbCrLf)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Setup order matters: the record object must exist before LoadForm, and a failed load closes
    ''' the form at once, which runs the Closing handler.
    ''' </summary>
    Private Sub frmDTO_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            Me.Icon = My.Forms.FloorPlanForm.Icon
            Me.AllowFormChrome = GlobalState.IsInitialized

            ' Above the standard 96 DPI, the header padding is tightened.
            If Common.GetDPI(Me) > 96 Then
                hdrTitle.StateCommon.Content.Padding = New Padding(-1, -2, -1, -2)
            End If

            m_Properties = New RecordDetails

            LoadNamesOfReports()
            AddGotFocusEvents()
            SetMaxLengthOfFields()
            If Not LoadForm() Then 'Failed to load properties
                Me.Close()
            End If

            ' The link text reflects the link's current action: add a logo when none is shown,
            ' remove it otherwise.
            If picLogo.Image Is Nothing Then
                lnkRemove.Text = ResourceHelper.GetLocalizedString(80, "sa80")
            Else
                lnkRemove.Text = ResourceHelper.GetLocalizedString(142, "sa142")
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            If UpdateFields() = True Then
                ' Resets the baseline so that the Closing handler triggered by Me.Close finds
                ' nothing dirty and does not prompt again.
                SetTagLoadValue()
                Me.Close()
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub AddGotFocusEvents()
        AddHandler txtPropertyName.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtAddress.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtCity.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtState.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler ZipBox.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtCountry.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtPhone.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtFax.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtEmail.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtURL.GotFocus, AddressOf UiHelpers.SelectAllText
    End Sub

    ''' <summary>
    ''' Toggles between choosing a logo file and clearing the current logo. Either change sets the
    ''' flag, so the form counts as dirty.
    ''' </summary>
    Private Sub lnkRemove_LinkClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkRemove.LinkClicked
        Try
            If picLogo.Image Is Nothing Then
                With OpenFileDialog1
                    .InitialDirectory = ""
                    .Filter = ResourceHelper.GetLocalizedString(590, "sa590")
                    ' FilterIndex is 1-based, so this preselects the second entry of the localized
                    ' filter.
                    .FilterIndex = 2
                    .FileName = ""
                    .Title = ResourceHelper.GetLocalizedString(591, "sa591")
                End With
                If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' The chosen path stays in the dialog, and VerifyThat later checks that file's
                    ' size before saving.
                    picLogo.Image = Image.FromFile(OpenFileDialog1.FileName)
                    m_bLogoAddedOrUpdated = True
                    lnkRemove.Text = ResourceHelper.GetLocalizedString(142, "sa142")
                End If
            Else
                picLogo.Image = Nothing
                m_bLogoAddedOrUpdated = True
                lnkRemove.Text = ResourceHelper.GetLocalizedString(80, "sa80")
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Replaces the placeholder text in two captions with the region-specific state and postal-code
    ''' captions held in GlobalState.
    ''' </summary>
    Private Sub LoadNamesOfReports()
        Try
            Me.lblCityState.Text = Replace(lblCityState.Text, ResourceHelper.GetLocalizedString(592, "sa592"), GlobalState.StateCaption)
            Me.lblZipCountry.Text = Replace(lblZipCountry.Text, ResourceHelper.GetLocalizedString(593, "sa593"), GlobalState.ZipCaption)
        Catch ex As Exception
            GlobalState.LogError(Me.Name & " - " & System.Reflection.MethodBase.GetCurrentMethod.Name, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Caps how many characters the user can type in each box. For example, the phone boxes accept
    ''' at most 20 characters and the name box at most 50.
    ''' </summary>
    Private Sub SetMaxLengthOfFields()
        Try
            txtPropertyName.MaxLength = 50
            txtAddress.MaxLength = 512
            txtCity.MaxLength = 256
            txtState.MaxLength = 256
            txtCountry.MaxLength = 256
            ZipBox.MaxLength = 128
            txtPhone.MaxLength = 20
            txtFax.MaxLength = 20
            txtEmail.MaxLength = 128
            txtURL.MaxLength = 64

        Catch ex As Exception
            GlobalState.LogError(Me.Text & " - Error setting the maxlength of fields ", ex.Message, "")
        End Try

    End Sub
End Class
