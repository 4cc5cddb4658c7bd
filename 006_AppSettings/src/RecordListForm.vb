Imports App.Core

Public Class RecordListForm

#Region " Declarations "

    ''' <summary>
    ''' When True, this stops chkAll_CheckedChanged from changing the rows.
    ''' </summary>
    Dim _LoadGrid As Boolean
    Dim _gridReady As Boolean
    Dim _DataAccess As Record4
    Dim _SortOrder As Integer
    Dim _SortedColumn As Integer

#End Region

#Region " Subroutines "

    ''' <summary>
    ''' Assumes the column layout used throughout this form: 0 is the tick box, 1 the record ID and
    ''' 2 the name. Only a column index above 1 is re-sorted, so the starting value of 0 means no
    ''' re-sort on first load.
    ''' </summary>
    Private Sub buildGrid(ByVal g As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, Optional ByVal useFilter As Boolean = False)

        Try

            'Load the grid with the data from the table
            _DataAccess.LoadGrid(g)

            'Re-sort if we need to
            If _SortedColumn > 1 Then g.Sort(g.Columns(_SortedColumn), _SortOrder)

            ' If chkAll was ticked and _LoadGrid is False, this raises CheckedChanged, which
            ' unticks every row of the reloaded grid.
            chkAll.Checked = False

            ' Places the header tick box over column 0, centred on the header less 5 pixels. For
            ' example, Y=0 and a header height of 23 gives 11.5-5=6.5, which CInt rounds to 6.
            chkAll.Top = CInt(g.Location.Y + (g.ColumnHeadersHeight / 2) - 5)
            chkAll.Left = g.Location.X + 3

            'Format the grid (autoresize the name column)
            g.Columns(2).Width = UiHelpers.GetRemainingWidth(g, 2, 15, False)

            gbMain.ValuesSecondary.Heading = CStr(g.RowCount) & ResourceHelper.GetLocalizedString(856, " items are available to view")

            'Enable the edit and delete buttons only if there is data
            btnEdit.Enabled = Not (g.RowCount = 0)
            btnDelete.Enabled = btnEdit.Enabled
            ' An empty grid disables edit, delete and the header tick box together.
            chkAll.Enabled = Not (g.RowCount = 0)

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ", method " & System.Reflection.MethodBase.GetCurrentMethod.Name, ex.Message, "")
        End Try

    End Sub

#End Region

#Region " Events "

    Private Sub form_BringToFront(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        'Bring this form to the front (above all other Krypton forms that are not set TopMost true, but are always on top of regular forms)
        Me.BringToFront()

    End Sub

    Private Sub form_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        _DataAccess = Nothing

    End Sub

    Private Sub form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            'Set the form's iocn to be the same as the main form
            Me.Icon = My.Forms.FloorPlanForm.Icon
            'Get the form chrome
            Me.AllowFormChrome = GlobalState.IsInitialized

            'Not ready yet
            _gridReady = False

            'Initialize the data object
            _DataAccess = New Record4

            'Populate the grid
            buildGrid(dgList)

            'Clear the flag
            _LoadGrid = False

            'Now the grid is ready
            _gridReady = True

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ", method " & System.Reflection.MethodBase.GetCurrentMethod.Name, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Shown also calls this when the grid is empty, so it must not depend on a selected row.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        Try

            'Reset this to zero to allow adding a record
            AppAccessors.MoreForms.ChoiceEditor().SetChoiceID(0)
            'Make sure the ID is cleared
            AppAccessors.MoreForms.SetChoiceEditor(Nothing)
            'Build the grid
            buildGrid(dgList)

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ", method " & System.Reflection.MethodBase.GetCurrentMethod.Name, ex.Message, "")
        End Try

    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click

        Try

            Dim col As Integer = 1
            ' With no selected row this index throws. The catch only logs it, so nothing is
            ' edited.
            Dim row As Integer = dgList.SelectedRows(0).Index

            'Get the choice ID
            AppAccessors.MoreForms.ChoiceEditor().SetChoiceID(CInt(dgList(col, row).Value.ToString))
            'Make sure the ID is cleared
            AppAccessors.MoreForms.SetChoiceEditor(Nothing)
            'Display the grid
            buildGrid(dgList)

            ' The same row index is reselected after the reload, by position only.
            UiHelpers.SelectRow(dgList, row)

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ", method " & System.Reflection.MethodBase.GetCurrentMethod.Name, ex.Message, "")
        End Try

    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click

        Dim str As String = ""

        Try

            If UiHelpers.CountCheckedRows(dgList) = 0 Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(984, "Please select at least one item to delete from the checklist box."), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' Only No cancels. Yes is the default button.
            If zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(524, "Are you sure you wish to delete the selected items?"), GlobalState.MessageTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then Exit Sub

            ' A True result from RunProcedure collects the row's name for the in-use report. Rows
            ' stay as they are until the buildGrid call after the loop.
            For indx As Integer = 0 To (dgList.Rows.Count) - 1

                If dgList.Item(0, indx).Value = True Then

                    Dim ID As Integer = dgList.Item(1, indx).Value

                    If _DataAccess.RunProcedure(ID) Then str = str & dgList.Item(2, indx).Value.ToString & vbCrLf

                End If

            Next

            'Check if we were unable to delete some records
            If str <> "" Then

                'Add some heading
                str = "The following record(s)" & vbCrLf & Mid(str, 1, Len(str) - 1) & vbCrLf

                'Report
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(985, "Unable to delete the following selected choice record(s) because they are in use." & vbCrLf & vbCrLf) & str & ResourceHelper.GetLocalizedString(986, ""), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If

            'Refresh the list
            buildGrid(dgList)

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ", method " & System.Reflection.MethodBase.GetCurrentMethod.Name, ex.Message, "")
        End Try

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        Me.Close()

    End Sub

    Private Sub dgList_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellClick

        Try

            'Ignore if the header is clicked
            If ((Not _gridReady) Or (e.RowIndex = -1)) Then Exit Sub

            Dim col As Integer = e.ColumnIndex

            Select Case col
                ' _LoadGrid stays True while chkAll is set here, so chkAll_CheckedChanged does not
                ' overwrite every row's tick.
                Case 0
                    'Disable this routine
                    _LoadGrid = True

                    'Make sure that we set the header check box correctly
                    If dgList.Item(0, e.RowIndex).EditedFormattedValue = True Then
                        'Ensure that the check all checkbox is unchecked
                        chkAll.Checked = False
                    Else
                        'Count how many items are checked, if all rows will be checked (Note. This row is not checked yet)
                        If UiHelpers.CountCheckedRows(dgList) + 1 >= dgList.Rows.Count Then chkAll.Checked = True Else chkAll.Checked = False
                    End If

                    'Re-enable this routine
                    _LoadGrid = False
            End Select

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ", method " & System.Reflection.MethodBase.GetCurrentMethod.Name, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' The row count check only guards against an empty grid. btnEdit_Click still needs a selected
    ''' row.
    ''' </summary>
    Private Sub grid_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgList.DoubleClick

        Try

            'If there are no rows then exit
            If dgList.Rows.Count = 0 Then Exit Sub
            'If a row is selected then edit it
            btnEdit_Click(sender, e)

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ", method " & System.Reflection.MethodBase.GetCurrentMethod.Name, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' This is skipped while _LoadGrid is True, so only a direct change of chkAll ticks or unticks
    ''' column 0 in every row.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged

        Try

            'If we are calling this sub from within this object's LoadGrid sub then ignore
            If _LoadGrid Then Exit Sub
            'Toggle all checked and unchecked
            UiHelpers.SetColumnValues(dgList, chkAll.CheckState, 0)

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ", method " & System.Reflection.MethodBase.GetCurrentMethod.Name, ex.Message, "")
        End Try

    End Sub

    Private Sub FirmPrefs_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        Try

            'Add empty record if no records exist
            If dgList.Rows.Count = 0 Then btnAdd_Click(sender, e)

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ", method " & System.Reflection.MethodBase.GetCurrentMethod.Name, ex.Message, "")
        End Try

    End Sub

    Private Sub sv_DataBindingComplete(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try

            'If we are not ready then exit, otherwise populate the grid
            If Not _gridReady Then Exit Sub

            buildGrid(dgList)

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ", method " & System.Reflection.MethodBase.GetCurrentMethod.Name, ex.Message, "")
        End Try

    End Sub

    Private Sub dgList_Sorted(sender As Object, e As System.EventArgs) Handles dgList.Sorted

        ' SortOrder is None=0, Ascending=1, Descending=2, so subtracting one gives the
        ' ListSortDirection value (Ascending=0, Descending=1) that buildGrid hands back to Sort.
        Try

            'This routine will record the sort status of the column being sorted
            _SortOrder = CInt(dgList.SortOrder) - 1
            _SortedColumn = dgList.SortedColumn.Index

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ", method " & System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try

    End Sub

#End Region

End Class
