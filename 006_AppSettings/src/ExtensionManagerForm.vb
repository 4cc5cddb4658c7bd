' Shows extension records from a stored procedure in a grid with check, id and extension columns.
' The user can edit the selected row's extension in a text box, add records through another
' dialog, and delete checked rows. LoadExtensions refills the grid and resets the controls.
' subLoadDGRecord copies the selected extension into txtExtension and keeps the same value in its
' Tag as the baseline for detecting edits. An enabled Update button marks unsaved changes, which
' the Close button checks. The sort column and order are recorded in the Sorted event and
' reapplied after each reload.
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit
Imports ELTETIX.Libraries

Public Class ExtensionManagerForm
    Inherits KryptonForm


#Region " Private Variables "

    ''' <summary>
    ''' Stays False while Load runs, so dgList_CellClick ignores clicks until the grid and text box
    ''' are filled.
    ''' </summary>
    Private frmLoaded As Boolean

    ''' <summary>
    ''' True while code sets chkAll.Checked from a row click, so chkAll_CheckedChanged does not push
    ''' that state back to every row.
    ''' </summary>
    Private chkAllAutoCheck As Boolean
    Private chkAllWaiting As Boolean
    ''' <summary>
    ''' True while code writes txtExtension, so txtExtension_TextChanged does not treat the change
    ''' as a user edit.
    ''' </summary>
    Private txtExtensionSystemChange As Boolean

    Private record As Dictionary(Of String, String)
    Private imageRelative As Dictionary(Of String, String)
    Private permErrs As Dictionary(Of String, String)


    'Sorting
    Private intSortOrder As Integer
    ''' <summary>
    ''' The default of 0 means no saved sort; LoadExtensions reapplies a sort only when this is
    ''' above 1, i.e. for the extension column.
    ''' </summary>
    Private intSortedColumn As Integer

    'cols
    Const CI_CHECK As Integer = 0
    Const CI_ID As Integer = 1
    Const CI_EXT As Integer = 2

#End Region


#Region " Form Events "

    Private Sub ExtensionManagerForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub ExtensionManagerForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            frmLoaded = False

            'Set the Icon
            Me.Icon = My.Forms.FloorPlanForm.Icon

            'Set with flatstyle
            Me.AllowFormChrome = GlobalState.IsInitialized

            'Load datagrid
            LoadExtensions(False)

            'Display record details in fields
            dgList_CellClick(sender, New System.Windows.Forms.DataGridViewCellEventArgs(CI_ID, 0))
            ' Because frmLoaded is still False, the CellClick call above exits at once; this call
            ' is what fills txtExtension from the selected row.
            subLoadDGRecord()

            'Set other controls properties
            chkAllAutoCheck = False
            ' Set last so that later row clicks are handled.
            frmLoaded = True

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

#End Region


#Region " Control Events and Functions "


#Region " General Controls functions"

#Region "Main DataGrid Control Functions"

    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Try
            If chkAllAutoCheck = True Then Exit Sub
            ' Passes the header check state to UiHelpers for the check column.
            UiHelpers.SetColumnValues(dgList, chkAll.CheckState, CI_CHECK)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub dgList_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellClick
        Try
            ' Header clicks arrive with RowIndex -1.
            If frmLoaded = False Or e.RowIndex = -1 Then Exit Sub

            Select Case e.ColumnIndex

                Case CI_CHECK
                    chkAllAutoCheck = True
                    ' The value read here is treated as the state before the click. If it was
                    ' checked, the row becomes unchecked, so not all rows are checked. Otherwise
                    ' one more row is counted as checked: with 5 rows and 4 already checked, 4+1
                    ' >= 5 checks chkAll; with 3 checked, 3+1 < 5 clears it.
                    If dgList.Item(CI_CHECK, e.RowIndex).Value = True Then
                        chkAll.Checked = False
                    Else
                        If UiHelpers.CountCheckedRows(dgList) + 1 >= dgList.Rows.Count Then
                            chkAll.Checked = True
                        Else
                            chkAll.Checked = False
                        End If
                    End If
                    chkAllAutoCheck = False
                    Exit Select

                Case CI_ID
                    Exit Select

                Case CI_EXT
                    txtExtensionSystemChange = True ' Marks the following text change as made by the system
                    ' Tag keeps the stored extension as the baseline that txtExtension_TextChanged
                    ' compares against.
                    txtExtension.Tag = dgList.Item(CI_EXT, dgList.CurrentRow.Index).Value
                    txtExtension.Text = dgList.Item(CI_EXT, dgList.CurrentRow.Index).Value
                    txtExtensionSystemChange = False
                    Exit Select

            End Select

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub txtExtension_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtExtension.TextChanged
        If txtExtensionSystemChange = True Then Exit Sub
        ' Once enabled, the button stays enabled even if the text is typed back to the original.
        ' Only a reload or a successful update disables it.
        If txtExtension.Tag <> txtExtension.Text Then
            btnUpdate.Enabled = True
        End If
    End Sub

#End Region


#Region " Control button functions"

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            My.Forms.GenerateExtensionsForm.ShowDialog()
            ' Setting the My.Forms instance to Nothing makes the next access create a new dialog.
            ' The grid is then reloaded to show any added rows.
            My.Forms.GenerateExtensionsForm = Nothing


            LoadExtensions()
            subLoadDGRecord()

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        Try
            Dim intColID As Integer = 1
            ' Needs a selected row; with none, this throws and the error is only logged.
            Dim intRowIndex As Integer = dgList.SelectedRows(0).Index
            Dim intID As Integer = dgList.Item(intColID, intRowIndex).Value.ToString

            ' The check is case-insensitive and includes the row being edited. Changing only the
            ' case of its own extension, for example "abc" to "ABC", is reported as a duplicate.
            ' Grid values are trimmed, but the typed text is not.
            If fCheckIfExtensionExists(txtExtension.Text) = False Then

                ' Single quotes in the text are doubled. For id 5 and text "a'b", the call is
                ' SP_E_IND93_AT 'a''b', 5.
                Dim sql = "SP_E_IND93_AT '" & Replace(txtExtension.Text, "'", "''") & "', " & intID & ""

                'Edit Record
                DataAccess.ExecuteNonQuery(sql)


                'Reload grid and restore grid location
                LoadExtensions(False)
                ' Restores the selection by row index, not by id.
                UiHelpers.SelectRow(dgList, intRowIndex)

                'Reload record
                subLoadDGRecord()

                ' A disabled Update button means there are no unsaved edits, which btnClose_Click
                ' relies on.
                btnUpdate.Enabled = False

            Else
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(698, "Attempt to change Extension for Extension") & " " & txtExtension.Text & " " & ResourceHelper.GetLocalizedString(699, "failed as the Extension exists already in data.  Please ensure no duplicate is entered."), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Function fCheckIfExtensionExists(ByVal strExtension As String) As Boolean

        Dim strExtension_Databases As String = ""
        Try

            For intRowIndex As Integer = 0 To dgList.RowCount - 1 Step 1
                strExtension_Databases = Trim(dgList.Item(CI_EXT, intRowIndex).Value)
                If UCase(strExtension) = UCase(strExtension_Databases) Then
                    Return True 'Exist
                End If
            Next

            ' If an exception is caught, the function ends without a Return and yields False, so
            ' the extension counts as not existing.
            Return False 'Dont Exist

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Function

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Try
            Dim intID As Integer
            Dim strError As String = ""

            If UiHelpers.CountCheckedRows(dgList) = 0 Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(523, "Please select the records to delete."), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' Button2 makes No the default answer.
            If zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(524, "Are you sure you want to delete the selected records?"), GlobalState.MessageTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub

            For intRowIndex As Integer = 0 To dgList.Rows.Count - 1 Step 1
                ' Each checked row is deleted only if no record in SP_m2_Ext_InUse uses its id.
                ' Otherwise its extension is added to the error list, followed by vbCr.
                If dgList.Item(CI_CHECK, intRowIndex).Value = True Then
                    intID = dgList.Item(CI_ID, intRowIndex).Value.ToString
                    If prDeleteApproval(intID) = True Then
                        Dim sql As String = "DELETE FROM ZALDETIA_WAFER WHERE [id]=@id"
                        DataAccess.ExecuteNonQueryWithParams(sql, New Dictionary(Of String, String) From {{"@id", CStr(intID)}})

                    Else
                        strError = strError & dgList.Item(CI_EXT, intRowIndex).Value.ToString & vbCr
                    End If
                End If
            Next

            'If there were errors deleting, let the user know 
            If strError <> "" Then
                ' Removes the trailing vbCr left by the last entry.
                strError = strError.Substring(0, Len(strError) - 1)

                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(700, "Attempt to delete the following Extensions failed as System Files exist.  These must be updated with a new Extension before this can be deleted:") & vbCrLf & vbCrLf & strError & vbCrLf & vbCrLf & ResourceHelper.GetLocalizedString(701, "Please update the respective System Files with a different Extension and retry."), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)

            End If


            'Reload datagrid and record details
            LoadExtensions(False)
            subLoadDGRecord()

            btnUpdate.Enabled = False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            ' An enabled Update button marks unsaved edits. No closes without saving; Cancel or a
            ' refused save keeps the form open.
            If btnUpdate.Enabled = True Then
                Dim dlgResult As MsgBoxResult = zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(531, "Extension record has been modified.  Would you like to save or discard changes that have been made?"), GlobalState.MessageTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

                If dlgResult = MsgBoxResult.Cancel Then Exit Sub
                If dlgResult = MsgBoxResult.Yes Then
                    'save changes
                    btnUpdate_Click(sender, e)
                    ' btnUpdate_Click leaves the button enabled when the extension is a duplicate
                    ' or the save throws before the end, so the form stays open.
                    If btnUpdate.Enabled = True Then Exit Sub
                End If
            End If

            Me.Close()

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

#End Region


#Region " Sub and Functions "

    ''' <summary>
    ''' With blnLoadCurrent True, the column width, check box position and button states are left
    ''' unchanged. Calls in this form pass False or use the default.
    ''' </summary>
    Public Sub LoadExtensions(Optional blnLoadCurrent As Boolean = False)
        Try
            Dim sql As String

            chkAllWaiting = True
            chkAll.Checked = False

            'Get valid records
            sql = "SP_m2_Ext_Approvals"
            DataAccess.FillCheckedGrid(sql, dgList)

            If intSortedColumn > 1 Then
                ' The saved order is already converted to the 0/1 direction that Sort expects; see
                ' dgList_Sorted.
                dgList.Sort(dgList.Columns(intSortedColumn), intSortOrder)
            End If


            If blnLoadCurrent = False Then
                With dgList
                    .Columns(CI_EXT).Width = UiHelpers.GetRemainingWidth(dgList, CI_EXT, 15, False)
                End With

                ' Places chkAll over the check column header. For a header 30 px high, Top = grid
                ' Y + 15 - 5.
                chkAll.Top = dgList.Location.Y + (dgList.ColumnHeadersHeight / 2) - 5
                chkAll.Left = dgList.Location.X + 5

                btnUpdate.Enabled = False 'Disable the Update button
                ' Delete is enabled only when the grid has rows.
                btnDelete.Enabled = IIf(dgList.Rows.Count > 0, True, False)
            End If

            ' For example, 12 rows with the default text gives "12 Records".
            Me.gbMain.ValuesSecondary.Heading = dgList.RowCount & ResourceHelper.GetLocalizedString(702, " Records")

            chkAllWaiting = False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Reads the first selected row. When the grid is empty, Tag and Text are both set to "". The
    ''' resulting TextChanged compares two equal values and leaves Update disabled.
    ''' </summary>
    Private Sub subLoadDGRecord()
        If dgList.RowCount > 0 Then
            txtExtensionSystemChange = True
            txtExtension.Tag = dgList.Item(CI_EXT, dgList.SelectedRows(0).Index).Value
            txtExtension.Text = dgList.Item(CI_EXT, dgList.SelectedRows(0).Index).Value
            txtExtensionSystemChange = False
        Else
            txtExtension.Tag = ""
            txtExtension.Text = ""
            txtExtensionSystemChange = False
        End If
    End Sub

    ''' <summary>
    ''' Runs SP_m2_Ext_InUse once per call, so once for each checked row. It uses the shared
    ''' GlobalState adapter and compares Val of the first column with the id. It returns False (in
    ''' use) on a match, and also when an exception is caught, because the function then ends
    ''' without a Return.
    ''' </summary>
    Private Function prDeleteApproval(ByVal intID As Integer) As Boolean
        Dim dt As New DataTable
        Dim intRowIndex As Integer
        Dim sql As String
        Try
            sql = "SP_m2_Ext_InUse"
            GlobalState.DatabaseAdapter = New SqlDataAdapter(sql, GlobalState.DatabaseConnection)
            GlobalState.DatabaseAdapter.Fill(dt)
            GlobalState.DatabaseAdapter.Dispose()

            For intRowIndex = 0 To dt.Rows.Count - 1
                If Val(dt.Rows(intRowIndex)(0)) = intID Then
                    Return False 'In use
                End If
            Next

            Return True 'Not in use

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function

#End Region


#End Region

#Region " Dgridview "

    'Sorting - 1 Handler for all columns
    Private Sub dgList_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgList.Sorted
        Try
            ' SortOrder None/Ascending/Descending are 0/1/2. Subtracting 1 gives 0 for Ascending
            ' and 1 for Descending, which match the ListSortDirection values used by
            ' LoadExtensions.
            intSortOrder = dgList.SortOrder - 1
            intSortedColumn = dgList.SortedColumn.Index

        Catch ex As Exception
            ' Unlike the other handlers, the log source is the form name plus this method's name.
            GlobalState.LogError(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString, ex.Message, "")
        End Try
    End Sub

#End Region

#End Region

End Class
