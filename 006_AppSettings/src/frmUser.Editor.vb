' The users list's Add and Edit buttons: the user editor
' (UserEditForm) is opened from the users list, whose grid it refreshes after a save.
Partial Public Class frmUser

    Friend WithEvents btnAdd As New ComponentFactory.Krypton.Toolkit.KryptonButton With {.Text = "Add"}
    Friend WithEvents btnEdit As New ComponentFactory.Krypton.Toolkit.KryptonButton With {.Text = "Edit"}

    Private Sub frmUser_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        btnAdd.SetBounds(260, 6, 80, 25)
        btnEdit.SetBounds(346, 6, 80, 25)
        pnlActive.Controls.AddRange(New Control() {btnAdd, btnEdit})
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        OpenEditor(0)
    End Sub

    ' The list's second column holds the user id, which is the editor's mode.
    Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEdit.Click, dgList.DoubleClick
        If dgList.SelectedRows.Count = 0 Then Exit Sub
        OpenEditor(CInt(dgList.Item(1, dgList.SelectedRows(0).Index).Value))
    End Sub

    ' Opens the user editor in the given mode (0 for a new user) and then refreshes the list.
    Private Sub OpenEditor(ByVal mode As Integer)
        Try
            My.Forms.UserEditForm.ShowForMode(mode)
            My.Forms.UserEditForm = Nothing
            LoadGrid(dgList, True)
        Catch ex As Exception
            GlobalState.LogError(Me.Name & " >> OpenEditor -> ", ex.Message, "")
        End Try
    End Sub
End Class
