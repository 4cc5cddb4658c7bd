''' <summary>
''' Modal dialog with two radio options that reports whether the user confirmed it with OK. On load
''' it applies the shared chrome setting and sets a title only when the mode is not "Northwind". It
''' then selects the configure option by default and disables the restore option whenever
''' AppSettings.ShowExpiry is set. ShowAndGetResult blocks on ShowDialog and then returns bRTN,
''' which the OK and Close buttons set just before closing the form.
''' </summary>
Public Class RestoreOptionsForm
    Dim strFormName As String = String.Empty

    Private Sub md_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.AllowFormChrome = AppState.allowFormChrome
            If AppState.CurrentMode = "Northwind" Then
            Else
                Me.Text = "Alias Configuration " & AppState.AppTitle
            End If

            rdoConfigureProperty.Checked = True
            If AppState.IsAlertAcknowledged = False Then
                rdoRestoreDataBase.Checked = False
            End If

            rdoRestoreDataBase.Enabled = Not AppSettings.ShowExpiry

        Catch exError As Exception
            AppState.HandleError(strFormName & ".FrmLoad Event", exError.Message, "")
        End Try

    End Sub

    Public Function ShowAndGetResult() As Boolean
        Me.ShowDialog()
        ' The value is read after ShowDialog returns, so it holds what the last button click
        ' stored. Closing the form any other way leaves the value unchanged, which is False on a
        ' fresh instance.
        Return bRTN
    End Function

    Dim bRTN As Boolean

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        bRTN = False
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            bRTN = True
            Me.Close()
        Catch exError As Exception
            AppState.HandleError(strFormName & ".btnOK_Click Event", exError.Message, "")
        End Try
    End Sub

    Private Sub rdoConfigureProperty_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoRestoreDataBase.CheckedChanged


    End Sub

End Class
