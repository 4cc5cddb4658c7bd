''' <summary>
''' Shows a modal list of the session's users so that checked users can have their failed-login
''' count reset and their app-login records removed. ShowLockDialog fills the grid through
''' LoadListOfUsers and opens the dialog only when at least one row comes back. Delete runs LogApp
''' for each checked row and then refreshes the list. Closing the form while AllowFormClose is True
''' runs the Cancel path, which ends the whole application. A header check box and the per-row check
''' boxes keep each other in step, and AllCheckLock stops them from feeding back into each other.
''' </summary>
Public Class NetLocksForm

    ''' <summary>
    ''' Grid column positions used by every handler below; LogApp is given the login ID read from cLoginColumn.
    ''' </summary>
    Const cchkBoxColumn As Integer = 0
    Const cLoginColumn As Integer = 1
    Const cActiveColumn As Integer = 2
    Const cIDColumn As Integer = 3

    ''' <summary>
    ''' Set True only while dgNetLocks_CellClick changes chkAll, so that chkAll_CheckedChanged does
    ''' not overwrite every row's check box at the same time.
    ''' </summary>
    Dim AllCheckLock As Boolean
    ''' <summary>
    ''' When True, FormClosed calls btnCancel_Click, which ends the process, so it is cleared before
    ''' any close that should only return control to the caller.
    ''' </summary>
    Dim AllowFormClose As Boolean

    Public Function ShowLockDialog() As Boolean
        Try
            ' With no rows or a load error, the dialog is never shown and False is returned.
            ' Otherwise True is returned after the modal dialog closes.
            If LoadListOfUsers(dgNetLocks) Then
                lblMessage.Text = ResourceHelper.GetLocalizedString(840, "") & ResourceHelper.GetLocalizedString(841, "") & vbCrLf & vbCrLf & ResourceHelper.GetLocalizedString(842, "")
                AllowFormClose = True
                ShowDialog()
                Return True
            Else
                AllowFormClose = False
                Return False
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function

    Private Function LoadListOfUsers(ByVal dgUsers As ComponentFactory.Krypton.Toolkit.KryptonDataGridView) As Boolean
        Dim params As Dictionary(Of String, String)
        Try
            Dim Sql As String
            Dim i As Integer
            params = New Dictionary(Of String, String)

            ' If chkAll was checked, this change also raises chkAll_CheckedChanged, which writes
            ' the unchecked state into column 0.
            chkAll.Checked = False 'If a user is not deleted, it leaves the check all box checked
            Sql = "SELECT LoginID, FirstName + ' ' + IsNULL(MI,'') + ' ' + LastName AS UserName, Active, BadLogin FROM syUsers WHERE CompanyID = @Company"
            params.Add("@Company", GlobalState.SessionId)

            DataAccess.FillGridWithParams(Sql, dgUsers, params)

            With dgUsers
                .Columns(cLoginColumn).Visible = True
                .Columns(cchkBoxColumn).Width = 20
                .Columns(cLoginColumn).Width = 100
                .Columns(cIDColumn).Visible = False
                .Columns(cActiveColumn).Width = UiHelpers.GetRemainingWidth(dgUsers, cActiveColumn, 7, False)
            End With

            ' Only the grid cells change here. No update is sent to the database.
            If AppSettings.IsReadOnly Then
                'Set form to "Active"
                For i = 0 To dgUsers.Rows.Count - 1
                    dgUsers.Rows(i).Cells(cActiveColumn).Value = "Yes"
                Next
            End If

            ' An empty result gives False, which makes ShowLockDialog skip the dialog and makes a
            ' refresh close the form.
            Return (dgUsers.RowCount > 0)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        Finally
            params = Nothing
        End Try
    End Function

    Private Sub SetControls()
        AllCheckLock = False

        'Adjust check box
        chkAll.Top = dgNetLocks.Location.Y + dgNetLocks.ColumnHeadersHeight / 2 - 5
        chkAll.Left = dgNetLocks.Location.X + 3
        chkAll.Checked = False
    End Sub

    Private Sub UsersNetLogin_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub UsersNetLogin_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Any close, including the title-bar button, ends the application unless AllowFormClose
        ' was cleared first.
        If AllowFormClose Then btnCancel_Click(sender, e)
    End Sub

    Private Sub UsersNetLogin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            AllowFormClose = True 'For the FormClose event
            Me.Icon = My.Forms.FloorPlanForm.Icon
            Me.AllowFormChrome = GlobalState.IsInitialized
            SetControls()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            ' `End` terminates the process, so nothing after this handler runs. Only an exception
            ' thrown before it is logged.
            LogApp(GlobalState.SessionId)
            GlobalState.CloseDatabaseConnection()
            End
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim i As Integer
        Try
            If UiHelpers.CountCheckedRows(dgNetLocks) = 0 Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(523, ""), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                ' Button2 makes No the default, so pressing Enter cancels the reset.
                If zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(843, "") & GlobalState.PropertyUnitText & "?", GlobalState.MessageTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If

                For i = 0 To dgNetLocks.Rows.Count - 1
                    ' Each checked row is reset by its own LogApp call. A failure on one row is
                    ' logged inside LogApp and does not stop the loop.
                    If dgNetLocks.Item(cchkBoxColumn, i).Value = True Then LogApp(dgNetLocks.Rows(i).Cells(cLoginColumn).Value.ToString)
                Next
                ' Reloading also clears chkAll and the row check boxes for the next pass.
                nbtnRefresh_Click(sender, e)
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub nbtnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nbtnRefresh.Click
        Try
            If LoadListOfUsers(dgNetLocks) Then
                AllowFormClose = True
                btnDelete.Visible = True
                lblMessage.Text = ResourceHelper.GetLocalizedString(844, "") & vbCrLf & ResourceHelper.GetLocalizedString(842, "") & vbCrLf & vbCrLf & ResourceHelper.GetLocalizedString(845, "") & "" & ResourceHelper.GetLocalizedString(846, "")
            Else
                ' Cleared so that Me.Close does not run the ending path. ShowDialog then returns,
                ' and ShowLockDialog returns True.
                AllowFormClose = False
                Me.Close()
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub dgNetLocks_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgNetLocks.CellClick

        Try
            ' A click on the header row gives -1 and is ignored.
            If e.RowIndex = -1 Then Exit Sub
            Select Case e.ColumnIndex
                Case cchkBoxColumn
                    AllCheckLock = True
                    ' The branches treat EditedFormattedValue as the state before this click. For
                    ' example, with 5 rows and 4 already checked, clicking the unchecked fifth row
                    ' gives 4 + 1 >= 5, so chkAll is set.
                    If dgNetLocks.Item(cchkBoxColumn, e.RowIndex).EditedFormattedValue = True Then
                        chkAll.Checked = False
                    Else
                        If UiHelpers.CountCheckedRows(dgNetLocks) + 1 >= dgNetLocks.Rows.Count Then
                            chkAll.Checked = True
                        Else
                            chkAll.Checked = False
                        End If
                    End If
                    AllCheckLock = False
            End Select
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Try
            If AllCheckLock = True Then Exit Sub
            ' The last argument 0 is the same column as cchkBoxColumn.
            UiHelpers.SetColumnValues(dgNetLocks, chkAll.CheckState, 0)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Resets the failed-login count and removes the app-login rows for one login ID, using one
    ''' parameter set for both statements.
    ''' </summary>
    Private Sub LogApp(ByVal strLoginID As String)
        Dim Sql As String
        Dim params As New Dictionary(Of String, String)
        Try

            params.Add("@LoginID", strLoginID)

            Sql = "Update syUsers Set BadLogin=0 Where LoginID=@LoginID"
            DataAccess.ExecuteNonQueryWithParams(Sql, params)

            ' If the update throws, this delete is skipped and the error is only logged, not
            ' passed back to the caller.
            Sql = "Delete From syAppLogin Where LoginID=@LoginID"
            DataAccess.ExecuteNonQueryWithParams(Sql, params)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        Finally
            params = Nothing
        End Try
    End Sub

End Class
