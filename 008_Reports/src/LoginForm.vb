''' <summary>
''' Shows a modal password prompt whose behaviour depends on the key string passed to RunModal.
''' Load_Form prepares the fields and creates the authenticator for that key. The OK handler checks
''' the entry and records pwVerified, and RunModal returns that flag once ShowDialog ends.
''' </summary>
Public Class LoginForm

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub Init()
        AddHandler Me.txtUserPassword.GotFocus, AddressOf SalesHelpers.SelectAllText
    End Sub


    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' Any other key, such as the default "Restore", matches no case here, so OK does nothing
        ' and the result stays False.
        Select Case KeyString
            Case "INIT"

                'FOR STANDARD INI ACCESS FILE

                If SQL1.AuthenticateUser(txtUserPassword.Text) Then
                    Me.Close()
                    pwVerified = True
                Else
                    ' The dialog is not closed, so a failed "INIT" check leaves the user with an
                    ' empty box for another try.
                    txtUserPassword.Text = ""
                    txtUserPassword.Focus()
                    pwVerified = False
                End If

            Case "FORM_PASSWORD"

                If txtUserName.Text = "Admin" And txtUserPassword.Text = My.Settings.FormPassword Then
                    pwVerified = True
                Else
                    pwVerified = False
                End If

                ' Under "FORM_PASSWORD" the dialog closes after a single attempt, whether or not
                ' it passed.
                Me.Close()

        End Select


    End Sub

    'Form instance variables
    Private pwVerified As Boolean = False
    ''' <summary>
    ''' Created in Load_Form only for the "INIT" and "FORM_PASSWORD" keys, and called by the OK
    ''' handler only under "INIT".
    ''' </summary>
    Private SQL1 As GatewayAuthenticator
    Private pwWasverificed As Boolean ' TEMP FOR DEBUGGING PW LOCKS
    Private KeyString As String = ""


    Public Function RunModal(Optional ByVal KeyStr As String = "Restore") As Boolean

        ' This must be set before ShowDialog, because both Load_Form and the OK handler branch on
        ' it.
        KeyString = KeyStr

        Me.ShowDialog()

        pwWasverificed = pwVerified

        Return pwWasverificed
    End Function


    Private Sub Activated_Form(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub Load_Form(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.Icon = My.Forms.TapeChartForm.Icon

        Me.AllowFormChrome = AppState.allowFormChrome

        Init()

        Select Case KeyString

            Case "Restore"

                Me.txtUserName.Text = ""
                Me.txtUserName.ReadOnly = Not True
                Me.txtUserPassword.Text = ""

            Case "INIT"

                SQL1 = New GatewayAuthenticator

            Case "FORM_PASSWORD"

                Me.txtUserName.Text = AppState.DisabledMessage
                SQL1 = New GatewayAuthenticator
                Me.txtUserName.ReadOnly = True

        End Select

    End Sub

    Private Sub btnCancel_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        pwVerified = False
        Me.Close()

    End Sub
End Class
