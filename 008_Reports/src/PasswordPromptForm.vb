Imports ZALDETIA.Compatibility.VisualBasic
Imports ZALDETIA.Debugging
Imports ZALDETIA.Languages
Imports ZALDETIA.Userx
Imports ZALDETIA.Logic

''' <summary>
''' Form class which will retrieve password from the user and 
''' can verify if it is equal to the appropriate security password.
''' If it is, user can be permitted to proceed with the next task.
''' </summary>
Public Class PasswordPromptForm

#Region " Declarations "

    Private mbConfirmPassword As Boolean = False
    Private msPassword As GatewayAuthenticator
    Private msCode As String = ""
    Private sAppName As String = "frmPrompt"

#End Region

#Region " Methods "

    ''' <summary>
    ''' What this method does:- focus on control
    ''' </summary>
    Private Sub FocusOnControl()
        AddHandler txtUserPassword.GotFocus, AddressOf SalesHelpers.SelectAllText
    End Sub

    ''' <summary>
    ''' Handle click event of Submit button
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' Only the "ConfirmPassword" code checks the password. With any other code, OK does
            ' nothing and the result stays False.
            If msCode = "ConfirmPassword" Then

                ' msPassword is created in Load, which runs on ShowDialog before any click can
                ' reach this line.
                If msPassword.AuthenticateUser(txtUserPassword.Text) Then
                    Me.Close()
                    ' ShowDialog returns only after this handler ends, so Authenticate still sees
                    ' this flag.
                    mbConfirmPassword = True
                Else
                    ' A failed check clears the box and keeps the dialog open for another try.
                    txtUserPassword.Text = ""
                    txtUserPassword.Focus()
                    mbConfirmPassword = False
                End If

            End If

        Catch ex As Exception
            AppState.HandleError(sAppName & "btnOK_Click", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' 	Show the prompt and return whether the password was confirmed
    ''' </summary>
    ''' <param name="sCode"></param>
    ''' <returns></returns>
    Public Function Authenticate(ByVal sCode As String) As Boolean
        Try
            ' This must be set before ShowDialog because the OK handler reads it while the dialog
            ' is modal.
            msCode = sCode
            mbConfirmPassword = False
            Me.ShowDialog()
            ' This is False when the dialog is cancelled or closed without a successful check.
            Return mbConfirmPassword
        Catch ex As Exception
            AppState.HandleError(sAppName & "ShowDialog", ex.Message, "")
            Authenticate = False
        End Try
    End Function

    ''' <summary>
    ''' when form is active
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub frmPrompt_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub


#End Region

#Region " Form Event "

    ''' <summary>
    ''' what this form does:- form load
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub frmPrompt_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome

            FocusOnControl()

            msPassword = New GatewayAuthenticator

        Catch ex As Exception
            AppState.HandleError(sAppName & "frmPrompt_Load", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' handle control event of cancel button
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        mbConfirmPassword = False
        Me.Close()
    End Sub

#End Region

End Class   'frmPrompt
