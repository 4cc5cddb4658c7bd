Imports ZALDETIAPaymentGateway
Imports ZALDETIAPaymentGateway.ASIPG
Imports App.Core

Public Class PasswordForm


    ' Used to determine if this form was initiated to authenticate
    ' the current user for a privileged task.
    Dim bPrivledged As Boolean = False

    ' Used to determine if the user was successfully authenticated
    Dim bAuthenticated As Boolean

    ' Holds the reason the current user is requesting authentication
    Dim sReason As String = ""

    ' Holds the current state of the MustChangePW flag
    Dim MustChangePW As Boolean = True

    Private Sub AddEnterEvent()

        AddHandler txtUserPassword.GotFocus, AddressOf UiHelpers.SelectAllText

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Try

            Select Case sReason

                Case "cashbox"
                    If txtUserPassword.Text = "<MASTER_PASSWORD>" Then Close() : bAuthenticated = True Else zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(555, ""), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop) : txtUserPassword.Text = "" : txtUserPassword.Focus() : bAuthenticated = False

                Case "knots"
                    If Authenticate(txtUserPassword.Text) = True Then Close() : bAuthenticated = True Else txtUserPassword.Focus()

                Case "refund"
                    If txtUserPassword.Text = "<MASTER_PASSWORD>" Then Close() : bAuthenticated = True Else zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(555, ""), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop) : txtUserPassword.Text = "" : txtUserPassword.Focus() : bAuthenticated = False

            End Select

        Catch ex As Exception


            GlobalState.LogError(Name & ".PasswordForm Has Caused An Error:", ex.Message, "")


        End Try

    End Sub

    ' Call this function to validate the password
    Public Function ShowPrompt(ByVal sType As String) As Boolean

        ' Assign the text parameter to the sReason variable
        sReason = sType

        ' Show the form
        ShowDialog()

        ' Return the result from bAuthenticated
        Return bAuthenticated

    End Function

    Private Sub PasswordForm_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated

        BringToFront()

    End Sub

    Private Sub PasswordForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Icon = My.Forms.FloorPlanForm.Icon
        AllowFormChrome = GlobalState.IsInitialized

        If sReason.ToUpper.Trim = "MESSAGE_TEXT".ToUpper.Trim Then CenterToScreen()

        If sReason = "cashbox" Then hgMain.ValuesPrimary.Heading = ResourceHelper.GetLocalizedString(556, "") : btnOK.Text = ResourceHelper.GetLocalizedString(557, "")
        If sReason = "knots" Then hgMain.ValuesPrimary.Heading = ResourceHelper.GetLocalizedString(558, "") : btnOK.Text = ResourceHelper.GetLocalizedString(559, "")
        If sReason = "refund" Then hgMain.ValuesPrimary.Heading = ResourceHelper.GetLocalizedString(560, "") : btnOK.Text = ResourceHelper.GetLocalizedString(561, "")

        bAuthenticated = False
        AddEnterEvent()
        txtUserPassword.Text = ""
        txtUserPassword.Focus()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Close()
        bAuthenticated = False
    End Sub

    ' This function will ASIPG authenticate the password given by the sPW parameter.
    Public Function Authenticate(ByVal sPW As String) As Boolean
        Dim pgResult As Result

        Dim pg As ASIPG = Nothing
        pgResult = Nothing

        Try

            pg = New ASIPG(GlobalState.ReportTemplatePath, GlobalState.ServerName, GlobalState.InstanceName, GlobalState.DatabaseNameAsipg, GlobalState.DatabaseUserName, GlobalState.DatabasePassword, AppSettings.IsReadOnly, GlobalState.TimeOffsetMinutes)

            pgResult = pg.AuthenticateUser("sa", "", GlobalState.BookingId, sPW, GlobalState.StartDate)

            'Process our result of the transaction attempt
            If pgResult.ErrorCode Then

                Dim sEC As String = ""
                sEC = UiHelpers.GetErrorMessage(pgResult.ErrorCode)

                zaldetiaMsgBox.Show(sEC, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False

            Else
                'We authenticated the user
                Return True
            End If

        Catch ex As SqlClient.SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        Finally
            pg = Nothing
            pgResult = Nothing
        End Try

    End Function

End Class
