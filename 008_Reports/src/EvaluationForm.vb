''' <summary>
''' Evaluation notice that fills its labels with contact details from AppState, picks a background
''' image by the current mode, and shows the remaining evaluation days. Close ends the whole
''' program. Continue only closes this form, and it is disabled once the evaluation can no longer go
''' on.
''' </summary>
Public Class EvaluationForm

    ''' <summary>
    ''' End stops the program at once, without the usual form-closing events.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        End
    End Sub

    Private Sub SystemMessage_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.Text = AppState.AppTitle
        lblMsg1.Text = lblMsg1.Text.Replace(Resources2.StringTable.GetString2(132220), AppState.CompanyName)
        lblPhone.Text = AppState.SalesPhone
        lblFax.Text = AppState.Fax

        lblEmail.Text = AppState.SalesEmail
        lblURL.Text = AppState.CompanyUrl
        ' The first mode keeps the designer background. The three other modes load an embedded
        ' image whose resource name is built around the mode string.
        If AppState.CurrentMode = Resources2.StringTable.GetString2(132224) Then
        ElseIf AppState.CurrentMode = Resources2.StringTable.GetString2(132228) Or AppState.CurrentMode = Resources2.StringTable.GetString2(132232) Or AppState.CurrentMode = Resources2.StringTable.GetString2(132236) Then
            Dim imgS As New Bitmap(Me.GetType().Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(132240) + AppState.CurrentMode + Resources2.StringTable.GetString2(132244)))
            Me.BackgroundImage = imgS
        End If


        ' Continue is disabled when neither IsRegistered nor ShowExpiry is set, or when
        ' RemainingDays is 0 or less. For example, a registered copy with 0 days left is still
        ' blocked.
        If Not (AppSettings.IsRegistered Or AppSettings.ShowExpiry) Or AppSettings.RemainingDays <= 0 Then
            lblEvaluationDays.Text = Resources2.StringTable.GetString2(132248)
            btnContinue.Enabled = False
        Else
            lblEvaluationDays.Text = AppSettings.RemainingDays & Resources2.StringTable.GetString2(132252)
        End If
    End Sub

    ''' <summary>
    ''' Continue closes only this form, so control goes back to whatever opened it.
    ''' </summary>
    Private Sub btnContinue_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnContinue.Click
        Me.Close()
    End Sub

End Class
