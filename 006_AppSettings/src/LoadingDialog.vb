''' <summary>
''' Runs processLoading for as long as the form is open, starting it on load and stopping it once
''' closing begins.
''' </summary>
Public Class LoadingDialog

    Private Sub LoadingDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        processLoading.Run()
    End Sub

    Private Sub LoadingDialog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        processLoading.Stop()
    End Sub
End Class
