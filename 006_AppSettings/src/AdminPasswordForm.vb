''' <summary>
''' A modal dialog that collects a new administrator password and a language choice, and hands both
''' back to the caller. ShowAndGetPassword opens the form, and the form's Load event fills the
''' language list and wires the focus handlers. Pressing OK runs validateInput, which enforces the
''' length, letter, digit and user-name rules, and then checks that the confirmation matches before
''' it stores the password and language and closes the form. The caller reads the password from
''' ShowAndGetPassword's return value and the language from GetSelectedLanguage. Choosing a language
''' changes the thread's UI culture and reloads the captions on the labels and buttons.
''' </summary>
Public Class AdminPasswordForm
#Region "Inner Class Variables"
    ''' <summary>
    ''' Holds the accepted password and stays empty unless OK passes every check, so an empty result
    ''' means nothing was set.
    ''' </summary>
    Private newPwd As String = ""
    Private pLanguage As String
#End Region

#Region "Inner Class Methods"
    ''' <summary>
    ''' Validate the input for the password
    ''' </summary>
    ''' <returns>Boolean</returns>
    ''' <remarks>Return True when the password is OK</remarks>
    Private Function validateInput() As Boolean
        Dim blHasLowerUpperCase As Boolean
        Dim blHasSpecialCharOrNumber As Boolean
        Dim iCode As Integer = 0
        Dim msg As String = ""
        blHasSpecialCharOrNumber = False
        blHasLowerUpperCase = False
        Try
            ' Builds a block of four localized lines joined with line breaks, which is appended to
            ' each rule-failure message after the specific reason.
            msg = String.Concat( _
                    New String() {"", vbCrLf, ResourceHelper.GetLocalizedString(537, ""), vbCrLf, ResourceHelper.GetLocalizedString(538, ""), vbCrLf, ResourceHelper.GetLocalizedString(539, ""), vbCrLf, ResourceHelper.GetLocalizedString(540, "")})
            ' The length rule counts trimmed characters, so "abc12x" (6) is rejected and "abc12xy"
            ' (7) passes this step.
            If Trim(txtNewPassword.Text) = "" Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(541, ""), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtNewPassword.Focus()
                Return False
            ElseIf Len(Trim(txtNewPassword.Text)) < 7 Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(542, "") & msg, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtNewPassword.Focus()
                Return False
            End If
            ' Scans the untrimmed text by ASCII code: A-Z or a-z marks a letter, and only the
            ' digits 0-9 set the second flag, so a password needs at least one of each.
            For i As Integer = 1 To Len(txtNewPassword.Text)
                iCode = Asc(Mid(txtNewPassword.Text, i, 1))
                If ((iCode >= 65) And (iCode <= 90)) Or ((iCode >= 97) And (iCode <= 122)) Then blHasLowerUpperCase = True
                If ((iCode >= 48) And (iCode <= 57)) Then blHasSpecialCharOrNumber = True
            Next
            ' When both are missing, only the missing-letter message is shown.
            If blHasLowerUpperCase = False Or blHasSpecialCharOrNumber = False Then
                If blHasLowerUpperCase = False Then
                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(543, "") & msg, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(544, "") & msg, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
                txtNewPassword.Focus()
                Return False
            End If
            'Does the new password contain any part of the user's name
            'that is longer than one character.
            Dim sUserArray() As String
            ' Splits the user name on single spaces and rejects any password that contains a part
            ' longer than one character, compared in upper case. For example, "Jo Smith" with
            ' "xsmith12" fails on "SMITH". Single letters and the empty parts left by double
            ' spaces are skipped.
            sUserArray = Split(Trim(txtAdminName.Text), " ")
            For i As Integer = 0 To sUserArray.Length - 1
                If sUserArray(i).Length > 1 Then
                    If UCase(Trim(txtNewPassword.Text)).IndexOf(UCase(sUserArray(i)), 0) >= 0 Then
                        zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(546, "") & msg, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return False
                    End If
                End If
            Next
            Return True
        Catch ex As Exception
            ' After logging, control reaches End Function, so the default False is returned and
            ' the dialog stays open.
            GlobalState.LogError(Me.Name & " : " & System.Reflection.MethodInfo.GetCurrentMethod().Name, ex.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' Pop up the dialog to allow the user
    ''' to change the password
    ''' </summary>
    ''' <returns>String containing the new password
    ''' If the password is blank then the password 
    ''' has not changed</returns>
    ''' <remarks>none</remarks>
    Public Function ShowAndGetPassword() As String
        Try
            ' Blocks until the form closes. newPwd is then either the validated password or still
            ' empty.
            Me.ShowDialog()
            Return newPwd
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Set focus
    ''' </summary>
    ''' <remarks>None</remarks>
    Private Sub SetFocus()
        Try
            txtNewPassword.Focus()
        Catch ex As Exception
            GlobalState.LogError(Me.Name & " : " & System.Reflection.MethodInfo.GetCurrentMethod().Name, ex.Message, "")
        End Try
    End Sub    'SetFocus

    ''' <summary>
    ''' Select All newtext when user gains focus, like TAB into the item
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SelectSetFocus()
        AddHandler txtAdminName.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtNewPassword.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtVerifyPassword.GotFocus, AddressOf UiHelpers.SelectAllText
    End Sub

#End Region

#Region "Event Handlers"
    ''' <summary>
    ''' Handle the Click event of the OK button
    ''' </summary>
    ''' <param name="sender">Expecting btnOk</param>
    ''' <param name="e">Not Used</param>
    ''' <remarks>Changes the admin password</remarks>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            ' Validation runs before the confirmation comparison, so a weak password is reported
            ' even when the two boxes differ.
            If Not validateInput() Then
                Exit Sub
            End If
            ' Both boxes are compared after trimming, and the trimmed value is what gets returned,
            ' so surrounding spaces are never part of the password.
            If Trim(txtNewPassword.Text) = Trim(txtVerifyPassword.Text) Then
                newPwd = Trim(txtNewPassword.Text)
                ' Stores the combo text in upper case, so the displayed "en" is stored as "EN".
                pLanguage = Trim(UCase(cboLanguage.Text))
                Me.Close()
            Else
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(547, ""), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtNewPassword.Focus()
                Exit Sub
            End If
        Catch ex As Exception
            GlobalState.LogError(Me.Name & " : " & System.Reflection.MethodInfo.GetCurrentMethod().Name, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Handle click event for the Cancel 
    ''' </summary>
    ''' <param name="sender">Expecting btnCancel</param>
    ''' <param name="e">Not used</param>
    ''' <remarks>None</remarks>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Disposes the dialog and then ends the whole application, so a cancelled dialog never
        ' returns to ShowAndGetPassword's caller.
        Me.Dispose()
        End
    End Sub

    ''' <summary>
    ''' Handle the Activated event of the form
    ''' </summary>
    ''' <param name="sender">Not Used</param>
    ''' <param name="e">Not Used</param>
    ''' <remarks>None</remarks>
    Private Sub ChangePassword_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Load the form and the controls
    ''' </summary>
    ''' <param name="sender">The form</param>
    ''' <param name="e">Not Used</param>
    ''' <remarks>None</remarks>
    Private Sub ChangePassword_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = My.Forms.FloorPlanForm.Icon
            Me.AllowFormChrome = GlobalState.IsInitialized
            ' On displays above the standard 96 DPI, tightens the header padding.
            If ELTETIX.Libraries.Common.GetDPI(Me) > 96 Then
                hgAdminPassword.StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
            End If

            Me.Text = "" & GlobalState.ApplicationTitle
            ' The language selector is shown only when the OEM name is "US". It is still filled
            ' and defaulted below, so the language value exists either way.
            If GlobalState.OemName <> "US" Then
                cboLanguage.Visible = False
                lblLanguage.Visible = False
            End If
            Dim ci As System.Globalization.CultureInfo
            cboLanguage.DisplayMember = "TwoLetterISOLanguageName"
            ' Adds one CultureInfo for each resource name. A name that .NET cannot turn into a
            ' culture throws, and that entry is skipped silently.
            For Each sLanguage As String In ResourceHelper._resourceNames
                Try
                    ci = New System.Globalization.CultureInfo(sLanguage)
                    cboLanguage.Items.Add(ci)
                    ci = Nothing
                Catch ex As Exception
                End Try
            Next
            ' Defaults the selection to the two-letter code of EN-US. This matches DisplayMember,
            ' so the list shows codes such as "en".
            ci = New System.Globalization.CultureInfo("EN-US")
            cboLanguage.Text = ci.TwoLetterISOLanguageName
            ci = Nothing
            ' Adds the select-all handlers on each Load and then puts the cursor in the
            ' new-password box.
            SelectSetFocus()
            SetFocus()
        Catch ex As Exception
            GlobalState.LogError(Me.Name & " : " & System.Reflection.MethodInfo.GetCurrentMethod().Name, ex.Message, "")
        End Try
    End Sub    'ChangePassword_Load

    ''' <summary>
    ''' Returns the language stored by OK, or whatever SetSelectedLanguage last set if OK never
    ''' succeeded.
    ''' </summary>
    Public Function GetSelectedLanguage() As String
        Return pLanguage
    End Function

    ''' <summary>
    ''' Pre-sets the returned language. A successful OK overwrites it with the combo's value.
    ''' </summary>
    Public Sub SetSelectedLanguage(ByVal value As String)
        pLanguage = value
    End Sub

    Private Sub cboLanguage_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboLanguage.SelectedIndexChanged
        Dim language As System.Globalization.CultureInfo
        ' Changes the UI culture of the whole current thread, so the change outlasts this dialog.
        language = TryCast(cboLanguage.SelectedItem, System.Globalization.CultureInfo)
        System.Threading.Thread.CurrentThread.CurrentUICulture = language
        language = Nothing
        Dim rm As ComponentModel.ComponentResourceManager
        ' Reloads each label's and button's layout and caption from this form's resources under
        ' the new UI culture.
        rm = New ComponentModel.ComponentResourceManager(GetType(AdminPasswordForm))
        rm.ApplyResources(lblAdmin, "lblAdmin")
        lblAdmin.Text = rm.GetString("lblAdmin.Text")
        rm.ApplyResources(lblNewPsw, "lblNewPsw")
        lblNewPsw.Text = rm.GetString("lblNewPsw.Text")
        rm.ApplyResources(lblVerifyPsw, "lblVerifyPsw")
        lblVerifyPsw.Text = rm.GetString("lblVerifyPsw.Text")

        rm.ApplyResources(btnOk, "btnOk")
        btnOk.Text = rm.GetString("btnOk.Text")
        rm.ApplyResources(btnCancel, "btnCancel")
        btnCancel.Text = rm.GetString("btnCancel.Text")
        rm = Nothing
    End Sub
#End Region

End Class
