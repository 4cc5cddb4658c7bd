' Two small forms that the code opens: the notice printed on folios
' (kept in the settings table like the other settings) and the notice shown at sign-in while the
' copy is not activated (it only informs; the activation check stays in PaymentManager).
Imports ComponentFactory.Krypton.Toolkit

Public Class frmFolioNotice
    Inherits KryptonForm

    Friend WithEvents txtNotice As New KryptonTextBox
    Friend WithEvents btnSave As New KryptonButton
    Friend WithEvents btnClose As New KryptonButton
    Private _settings As ValueTable

    Public Sub New()
        Me.Text = "Folio notice"
        Me.ClientSize = New Size(420, 260)
        Me.StartPosition = FormStartPosition.CenterParent
        txtNotice.Multiline = True
        txtNotice.SetBounds(8, 8, 404, 200)
        btnSave.Text = "Save"
        btnSave.SetBounds(248, 222, 80, 28)
        btnClose.Text = "Close"
        btnClose.SetBounds(332, 222, 80, 28)
        Me.Controls.AddRange(New Control() {txtNotice, btnSave, btnClose})
    End Sub

    Public Sub ShowNotice()
        _settings = New ValueTable
        txtNotice.Text = CStr(_settings.Setting(Me.Name))
        Me.ShowDialog()
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        _settings.Setting(Me.Name) = txtNotice.Text.Trim
        Me.Close()
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class

Public Class ActivationForm
    Inherits KryptonForm

    Friend WithEvents lblMessage As New KryptonLabel
    Friend WithEvents btnOk As New KryptonButton

    Public Sub New()
        Me.Text = "Activation"
        Me.ClientSize = New Size(360, 110)
        Me.StartPosition = FormStartPosition.CenterParent
        lblMessage.Text = "This copy is not activated."
        lblMessage.SetBounds(12, 16, 336, 24)
        btnOk.Text = "OK"
        btnOk.SetBounds(268, 70, 80, 28)
        btnOk.DialogResult = DialogResult.OK
        Me.AcceptButton = btnOk
        Me.Controls.AddRange(New Control() {lblMessage, btnOk})
    End Sub
End Class
