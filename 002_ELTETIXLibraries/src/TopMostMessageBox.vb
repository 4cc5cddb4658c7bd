' Shows a modal message box owned by a hidden one-pixel form that is kept above all other windows,
' so the dialog does not open behind another application, then disposes that form and returns the
' user's choice.
Imports System.Windows.Forms

Public Class TopMostMessageBox

    Public Shared Function Show(ByVal message As String, ByVal title As String, ByVal buttons As MessageBoxButtons, _
                                ByVal icons As MessageBoxIcon, _
                                Optional ByVal defaultButton As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1) As DialogResult

        ' Create a host form that is a TopMost window which will be the parent of the MessageBox. 
        Dim NewForm As New Form

        NewForm.Size = New System.Drawing.Size(1, 1)
        NewForm.StartPosition = FormStartPosition.Manual

        Dim screenSize As System.Drawing.Rectangle = SystemInformation.VirtualScreen

        NewForm.Location = New System.Drawing.Point(screenSize.Bottom + 10, screenSize.Right + 10)
        NewForm.ShowInTaskbar = False
        NewForm.Show()


        ' Get the focus 
        NewForm.Focus()


        NewForm.BringToFront()
        ' The message box takes this form as its owner, so a TopMost owner keeps the dialog in
        ' front of other windows.
        NewForm.TopMost = True

        Dim result As DialogResult = DialogResult.None

        If (IsNothing(defaultButton) = True) Then
            result = MessageBox.Show(NewForm, message, title, buttons, icons)
        Else
            result = MessageBox.Show(NewForm, message, title, buttons, icons, defaultButton)
        End If

        ' MessageBox.Show is modal and blocks until the user closes it, so the host form can be
        ' disposed here.
        NewForm.Dispose()

        Return result

    End Function

End Class
