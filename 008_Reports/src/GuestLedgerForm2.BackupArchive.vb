' Handles the guest ledger's change-units grid and a background job that packs old backup folders
' into zip archives. After the in-house grid is sorted, its rows whose key cell equals a
' change-unit row are painted red. The select-all checkbox and the per-row checkbox clicks share
' the _isRefreshing flag so that setting one in code does not retrigger the other. The background
' worker's DoWork runs ArchiveMonthlyBackups on a worker thread, and RunWorkerCompleted then
' either reports cancellation or an error, or closes the progress form.
Imports System.IO
Imports System.ComponentModel
Imports Ionic.Zip

Partial Public Class GuestLedgerForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Compares every change-units row with every in-house row, so the cost grows with the product
    ''' of the two row counts. Only matching in-house rows are changed, and both the normal and the
    ''' selected text colour are set so the mark stays visible when a row is selected. Rows that do
    ''' not match keep whatever colour they already had. The buildingId argument is not read.
    ''' </summary>
    Public Sub HighlightMatchingRooms(ByVal buildingId As Integer)
        Try
            For i = 0 To dgChangeUnits.RowCount - 1
                'Check Current Unit
                'Check Next Unit
                For j = 0 To dgInHouse.RowCount - 1
                    'Set Change Units Color
                    If dgChangeUnits.Rows(i).Cells(Resources2.StringTable.GetString2(191968)).Value = dgInHouse.Rows(j).Cells(Resources2.StringTable.GetString2(191972)).Value Then
                        dgInHouse.Rows(j).DefaultCellStyle.ForeColor = Color.Red
                        dgInHouse.Rows(j).DefaultCellStyle.SelectionForeColor = Color.Red
                    End If
                Next
            Next
        Catch ex As Exception
            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(191976), ex.ToString, "")
        End Try
    End Sub
    ''' <summary>
    ''' Despite its name, this runs whenever the in-house grid is sorted and reapplies the red
    ''' marking to the rows in their new order. The building combo's selected value is passed
    ''' through as buildingId.
    ''' </summary>
    Private Sub OnBuildingSelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dgInHouse.Sorted
        Try
            HighlightMatchingRooms(cboBuildingName.SelectedValue)
        Catch ex As Exception
            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(191980), ex.ToString, "")
        End Try
    End Sub

    Private Sub OnCheckAllChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkAllChangeUnit.CheckedChanged
        Try
            ' The row-click handler sets _isRefreshing while it changes this checkbox in code, so
            ' this guard stops that change from rewriting every row's check cell.
            If _isRefreshing = True Then Exit Sub
            ' Applies the checkbox's state to column 0 of every change-units row.
            SalesHelpers.SetColumnChecked(dgChangeUnits, chkAllChangeUnit.CheckState, 0)
        Catch ex As Exception
            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(191984), ex.Message, "")
        End Try
    End Sub
    Private Sub OnChangeUnitsCellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgChangeUnits.CellClick
        Try
            ' The header row has index -1, and row checking can be switched off through
            ' _allowRowCheck.
            If _allowRowCheck = False Or e.RowIndex = -1 Then Exit Sub
            Select Case e.ColumnIndex
                Case 0
                    ' Raised so that setting chkAllChangeUnit below does not fire
                    ' OnCheckAllChanged and overwrite all rows.
                    _isRefreshing = True
                    ' A True edited value is handled as a row being unchecked, so the select-all
                    ' box is cleared.
                    If dgChangeUnits(0, e.RowIndex).EditedFormattedValue = True Then
                        chkAllChangeUnit.Checked = False
                    Else
                        ' The +1 counts the row being checked now. With 5 rows and 4 already
                        ' checked, 4 + 1 >= 5, so the select-all box becomes checked.
                        If SalesHelpers.CountCheckedRows(dgChangeUnits) + 1 >= dgChangeUnits.Rows.Count Then
                            chkAllChangeUnit.Checked = True
                        Else
                            chkAllChangeUnit.Checked = False
                        End If
                    End If
                    _isRefreshing = False
            End Select
        Catch ex As Exception
            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(191988), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Walks month by month from a fixed start date up to the month before the current one. For
    ''' each month it zips matching folders from three locations, writes the archives under basePath
    ''' and then deletes the source folders. Any exception stops the walk and is reported through
    ''' AppState.HandleError, so it never reaches the worker's e.Error.
    ''' </summary>
    Private Sub ArchiveMonthlyBackups()
        Dim basePath = "", subPath1 = "", subPath2 = "", subPath3 = ""
        Try
            ' The folder layout depends on ShowParameters: the second branch puts the branch name
            ' into each path. subPath2 is built here but no later step reads it.
            If Not AppSettings.ShowParameters Then
                basePath = AppState.AppDataFolder & Resources2.StringTable.GetString2(191992) : subPath1 = basePath & Resources2.StringTable.GetString2(191996) : subPath2 = basePath & Resources2.StringTable.GetString2(192000) : subPath3 = basePath & Resources2.StringTable.GetString2(192004)
            Else
                basePath = AppState.AppDataFolder & Resources2.StringTable.GetString2(192008) & AppState.BranchName & Resources2.StringTable.GetString2(192012) : subPath1 = basePath & Resources2.StringTable.GetString2(192016) & AppState.BranchName & Resources2.StringTable.GetString2(192020) : subPath2 = basePath & Resources2.StringTable.GetString2(192024) & AppState.BranchName & Resources2.StringTable.GetString2(192028) : subPath3 = basePath & Resources2.StringTable.GetString2(192032) & AppState.BranchName & Resources2.StringTable.GetString2(192036)
            End If
            ' Without the base backup folder there is nothing to archive.
            If Directory.Exists(basePath) = False Then Exit Sub
            If Directory.Exists(basePath & Resources2.StringTable.GetString2(192040)) = False Then Directory.CreateDirectory(basePath & Resources2.StringTable.GetString2(192044))
            Dim startDateText = Resources2.StringTable.GetString2(192048), hasFolders = False, dirInfo As DirectoryInfo, folders As DirectoryInfo(), zip As ZipFile
            Dim monthDate = CDate(DateFormatting.FormatDate(startDateText, True, True, True))
            Try
                ' With an earlier start date this stops at the current month. For example, in
                ' March the loop processes January and February, then ends because 3 is not less
                ' than 3.
                Do While monthDate.Year < Date.Now.Year OrElse monthDate.Month < Date.Now.Month
                    hasFolders = False : dirInfo = New DirectoryInfo(basePath)
                    ' Finds the folders whose names match a pattern built from the month being
                    ' processed.
                    folders = dirInfo.GetDirectories(monthDate.ToString(Resources2.StringTable.GetString2(192052)) & Resources2.StringTable.GetString2(192056))
                    ' zip is Nothing on the first pass, and the Finally block below disposes
                    ' whatever archive is still open after the last pass.
                    If zip IsNot Nothing Then zip.Dispose()
                    zip = New Ionic.Zip.ZipFile
                    For Each dirs In folders
                        Dim folderName = dirs.ToString
                        zip.AddDirectory(basePath & folderName & Resources2.StringTable.GetString2(192060))
                        hasFolders = True
                    Next
                    ' An archive is written only when at least one folder matched, so months with
                    ' no folders produce no empty zip files.
                    If hasFolders Then
                        ' The file name combines the processed month with the current time. The
                        ' source folders are deleted only after Save returns, so if writing fails,
                        ' the loop stops before anything is removed.
                        zip.Save(basePath & Resources2.StringTable.GetString2(192064) & monthDate.ToString(Resources2.StringTable.GetString2(192068) & Date.Now.ToString(Resources2.StringTable.GetString2(192072))) & Resources2.StringTable.GetString2(192076)) : Application.DoEvents()
                        For Each dirs In folders
                            Dim deletedName = dirs.ToString
                            My.Computer.FileSystem.DeleteDirectory(basePath & deletedName, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
                        Next
                    End If
                    ' Same archive-then-delete step for the first sub-location. Its zip is still
                    ' saved under basePath.
                    dirInfo = New DirectoryInfo(subPath1)
                    folders = dirInfo.GetDirectories(monthDate.ToString(Resources2.StringTable.GetString2(192080)) & Resources2.StringTable.GetString2(192084))
                    hasFolders = False : zip.Dispose() : zip = New Ionic.Zip.ZipFile
                    For Each dirs In folders
                        Dim folderName = dirs.ToString
                        zip.AddDirectory(subPath1 & folderName & Resources2.StringTable.GetString2(192088))
                        hasFolders = True
                    Next
                    If hasFolders Then
                        zip.Save(basePath & Resources2.StringTable.GetString2(192092) & monthDate.ToString(Resources2.StringTable.GetString2(192096) & Date.Now.ToString(Resources2.StringTable.GetString2(192100))) & Resources2.StringTable.GetString2(192104)) : Application.DoEvents()
                        For Each dirs In folders
                            Dim deletedName = dirs.ToString
                            My.Computer.FileSystem.DeleteDirectory(subPath1 & deletedName, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
                        Next
                    End If
                    ' Same step for the third sub-location, again saving under basePath.
                    hasFolders = False : dirInfo = New DirectoryInfo(subPath3)
                    folders = dirInfo.GetDirectories(monthDate.ToString(Resources2.StringTable.GetString2(192108)) & Resources2.StringTable.GetString2(192112))
                    zip.Dispose()
                    zip = New Ionic.Zip.ZipFile
                    For Each dirs In folders
                        Dim folderName = dirs.ToString
                        zip.AddDirectory(subPath3 & folderName & Resources2.StringTable.GetString2(192116))
                        hasFolders = True
                    Next
                    If hasFolders Then
                        zip.Save(basePath & Resources2.StringTable.GetString2(192120) & monthDate.ToString(Resources2.StringTable.GetString2(192124) & Date.Now.ToString(Resources2.StringTable.GetString2(192128))) & Resources2.StringTable.GetString2(192132)) : Application.DoEvents()
                        For Each dirs In folders
                            Dim deletedName = dirs.ToString
                            My.Computer.FileSystem.DeleteDirectory(subPath3 & deletedName, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
                        Next
                    End If
                    ' The month advances only after all three locations have been handled for the
                    ' current month.
                    monthDate = monthDate.AddMonths(1)
                Loop
            Finally
                If zip IsNot Nothing Then zip.Dispose()
            End Try
        Catch ex As Exception
            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(192136), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Shows the row count of the grid on the selected tab, followed by a translated suffix. A tab
    ''' index outside 0 to 6 leaves the heading unchanged.
    ''' </summary>
    Private Sub UpdateStatusHeading()
        Try
            Select Case tbGuestLedger.SelectedIndex
                Case 0 : hdrStatus.ValuesSecondary.Heading = dgInHouse.RowCount & Localizer.Translate(105, Resources2.StringTable.GetString2(192140))
                Case 1 : hdrStatus.ValuesSecondary.Heading = dgToChkOut.RowCount & Localizer.Translate(105, Resources2.StringTable.GetString2(192144))
                Case 2 : hdrStatus.ValuesSecondary.Heading = dgCheckedOut.RowCount & Localizer.Translate(105, Resources2.StringTable.GetString2(192148))
                Case 3 : hdrStatus.ValuesSecondary.Heading = dgRes.RowCount & Localizer.Translate(105, Resources2.StringTable.GetString2(192152))
                Case 4 : hdrStatus.ValuesSecondary.Heading = dgBooking.RowCount & Localizer.Translate(105, Resources2.StringTable.GetString2(192156))
                Case 5 : hdrStatus.ValuesSecondary.Heading = dgOtherCharges.RowCount & Localizer.Translate(105, Resources2.StringTable.GetString2(192160))
                Case 6 : hdrStatus.ValuesSecondary.Heading = dgChangeUnits.RowCount & Localizer.Translate(105, Resources2.StringTable.GetString2(192164))
            End Select
        Catch ex As Exception
            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(192168), ex.Message, "")
        End Try
    End Sub
    Public Sub OnProgressChanged(ByVal message As String)

    End Sub


    ''' <summary>
    ''' The archive runs to completion on the worker thread. Cancellation is checked only
    ''' afterwards, so a cancel request marks the result as cancelled but does not stop the work
    ''' early.
    ''' </summary>
    Private Sub OnArchiveDoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bkWorker.DoWork
        Dim worker As BackgroundWorker = CType(sender, BackgroundWorker)
        ArchiveMonthlyBackups()

        If worker.CancellationPending Then e.Cancel = True
    End Sub
    ''' <summary>
    ''' Runs after DoWork ends. The progress form is closed only when the work was neither cancelled
    ''' nor reported an error through e.Error.
    ''' </summary>
    Private Sub OnArchiveCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bkWorker.RunWorkerCompleted
        If e.Cancelled Then
            zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(192172), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        ElseIf (e.Error IsNot Nothing) Then
            zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(192176) & e.Error.Message.ToString, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            CType(My.Forms.frmProgress, Form).Close()
        End If
    End Sub
End Class
