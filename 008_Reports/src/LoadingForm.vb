Public Class LoadingForm
    Public Sub New()

        ' Lời gọi này là cần thiết cho trình thiết kế.
        InitializeComponent()

        ' Thêm mọi khởi tạo ở sau lời gọi InitializeComponent().

    End Sub

    Private Sub mesgProc_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Spin while open; stop on closing so the animation ends with the form.
        processLoading.Run()
    End Sub
    Private Sub ProcessLoading_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        processLoading.Stop()
    End Sub

End Class
