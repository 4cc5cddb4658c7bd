' Lets a user replace their password in a modal dialog and sends the change through the gateway's
' ASIPG object. On load, the form resets its controls and wires select-all-on-focus to the three
' password boxes. Pressing OK runs ValidateData, checks that the two new entries match, and only
' then calls ChangeUserPassword with a 90-day expiry. A zero error code closes the form, while any
' other code is shown as a translated message and the dialog stays open for another try.
' Exceptions in each step go to AppState.HandleError under the "ChangePassword" module name.
Imports ZALDETIAPaymentGateway

Public Class ChangePasswordForm

#Region " Form "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    ''' <summary>
    ''' Joined with the method name to form the location string passed to AppState.HandleError.
    ''' </summary>
    Dim m_strModuleName As String = "ChangePassword"

    ''' <summary>
    ''' Receives the trimmed new password once the new and verify boxes match.
    ''' </summary>
    Dim m_strPassword As String = ""

    ''' <summary>
    ''' Applies the rules in order and stops at the first failure, showing a warning and returning
    ''' False. True means every rule passed. If an exception is caught, the function ends without a
    ''' Return, so the caller gets the Boolean default False.
    ''' </summary>
    Private Function ValidateData() As Boolean
        Dim strTemp As String = ""
        Dim blnFoundAlpha As Boolean = False
        Dim blnFoundNumeric As Boolean = False
        Dim intTemp As Integer = 0
        Dim intChar As Integer

        Try
            strTemp = ""
            ' Built once and appended to the length, character-class and user-name warnings so
            ' that each of them restates the rules.
            strTemp = vbNewLine & MessageCatalog.GetMessage(285, My.Resources.Primitives.MSG_SecondChance) & vbNewLine & MessageCatalog.GetMessage(286, My.Resources.Primitives.MSG_YouMayNotControlAlt) & vbNewLine & MessageCatalog.GetMessage(287, My.Resources.Primitives.MSG_LetterOrNumberOrBoth) & vbNewLine & MessageCatalog.GetMessage(288, "")

            If Trim(txtNewPassword.Text) = "" Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(289, My.Resources.Primitives.MSG_NewEnterNew), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtNewPassword.Focus()
                Return False
            End If

            ' The length is taken from the untrimmed text, so "abc12" (5 characters) fails here.
            If Len(txtNewPassword.Text) < 7 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(290, My.Resources.Primitives.MSG_MinimumPasswordLength) & strTemp, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtNewPassword.Focus()
                Return False
            End If

            ' Walks each character and records whether any ASCII letter A–Z or a–z and any digit
            ' 0–9 appears. Other characters count toward neither.
            For intTemp = 1 To Len(txtNewPassword.Text)
                intChar = Asc(Mid(txtNewPassword.Text, intTemp, 1))
                If (intChar >= Asc("A") And intChar <= Asc("Z")) Or (intChar >= Asc("a") And intChar <= Asc("z")) Then
                    blnFoundAlpha = True
                End If

                If intChar >= Asc("0") And intChar <= Asc("9") Then
                    blnFoundNumeric = True
                End If
            Next

            If Not blnFoundAlpha Or Not blnFoundNumeric Then
                ' When both classes are missing, the letter message is shown. "1234567" reports
                ' missing letters and "abcdefgh" reports missing digits.
                If Not blnFoundAlpha Then
                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(291, My.Resources.Primitives.MSG_PasswordNeedsAlphaCharacters) & strTemp, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Else
                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(292, My.Resources.Primitives.MSG_PasswordNeedsNumericCharacters) & strTemp, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
                txtNewPassword.Focus()
                Return False
            End If

            ' Each space-separated word of the user name box is searched for without regard to
            ' case. With "Jo Smith", the password "mysmith77" is rejected because it contains
            ' SMITH. Empty words from repeated spaces are skipped.
            Dim words() As String = Split(Trim(txtUserName.Text), " ")
            For intTemp = 0 To words.Length - 1
                If words(intTemp) <> "" AndAlso UCase(Trim(txtNewPassword.Text)).IndexOf(UCase(words(intTemp)), 0) >= 0 Then
                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(293, My.Resources.Primitives.MSG_CannotContainUsername) & strTemp, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return False
                End If
            Next

            Return True

        Catch ex As Exception
            AppState.HandleError(m_strModuleName & ".ValidateData", ex.Message, "")
        End Try
    End Function


    'ShowDialog handles things so we don't lose access
    Public Sub ShowPasswordDialog()
        Try
            ' Blocks the caller until btnOk_Click succeeds or Cancel closes the form.
            Me.ShowDialog()
        Catch ex As Exception
            AppState.HandleError(m_strModuleName & ".Execute", ex.Message, "")
        End Try

    End Sub

    Private Sub ClearControls()
        Try
            txtNewPassword.Text = ""
            txtVerifyPassword.Text = ""
            ' The user name box shows AppState.DisabledMessage and cannot be edited, so
            ' ValidateData's user-name check compares against that text.
            txtUserName.Text = AppState.DisabledMessage
            txtUserName.Enabled = False
            txtOldPassword.Focus()
        Catch ex As Exception
            AppState.HandleError(m_strModuleName & ".ClearControls", ex.Message, "")
        End Try
    End Sub

    Private Sub AddHandlers()
        ' Selecting all the text on focus lets a retyped value replace what is already there.
        AddHandler Me.txtOldPassword.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler Me.txtNewPassword.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler Me.txtVerifyPassword.GotFocus, AddressOf SalesHelpers.SelectAllText
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            ' The gateway object is built from the application's connection settings before
            ' validation runs.
            Dim alibiSec As New ZALDETIAPaymentGateway.ASIPG(AppState.ConnectionMode, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
            'Handle the blank check later, since we have to work our way down.
            If Not ValidateData() Then Exit Sub

            'Make sure they confirm their password 
            If txtNewPassword.Text = txtVerifyPassword.Text Then
                m_strPassword = Trim(txtNewPassword.Text)
            Else
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(294, My.Resources.Primitives.MSG_BadConfirmPassword), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtNewPassword.Focus()
                Exit Sub
            End If

            Dim result As ZALDETIAPaymentGateway.ASIPG.Result
            ' The expiry is 90 days after AppState.ReferenceDate. The old and new passwords are
            ' sent as typed, not trimmed.
            result = alibiSec.ChangeUserPassword(Language._ZZ164, Language._ZZ165, AppState.ClientModuleId, txtOldPassword.Text, txtNewPassword.Text, DateAdd(DateInterval.Day, 90, AppState.ReferenceDate))

            If result.ErrorCode = 0 Then
                Me.Close()
            Else
                Dim strMessage As String = ""

                'Get the translated error code 
                strMessage = SalesHelpers.GetErrorMessage(result.ErrorCode)

                zaldetiaMsgBox.Show(strMessage, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        Catch ex As Exception
            AppState.HandleError(m_strModuleName & ".btnOk_Click", ex.Message, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub Form_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub ChangePassword_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Reuses the icon of the default TapeChartForm instance.
            Me.Icon = My.Forms.TapeChartForm.Icon
            AllowFormChrome = AppState.allowFormChrome
            ' The title is set only when a current mode is present; otherwise the designer's title
            ' remains.
            If AppState.CurrentMode = "" Then
            Else
                Me.Text = ID.ID.STR_SecurityChangePassword & AppState.AppTitle
            End If

            'Handlers
            AddHandlers()

            ' Runs last so that focus ends on the old-password box.
            ClearControls()

        Catch ex As Exception
            AppState.HandleError(m_strModuleName & ".ChangePassword_Load", ex.Message, "")
        End Try
    End Sub
End Class
