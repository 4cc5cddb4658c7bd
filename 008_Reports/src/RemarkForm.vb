' Collects a free-text remark in a modal dialog, saves it to a timestamped file under the
' application data folder, and hands that file's path back through PromptRemark. Users can also
' copy files into an attachment folder. dtAttach holds the attached file names in order, and the
' grid is rebuilt from it after every add or remove, so grid row indexes match table row indexes.
' When AppSettings.ShowParameters is set, attaching is switched off.
Imports System.IO
Imports ComponentFactory.Krypton.Toolkit
Imports ComponentFactory.Krypton.Ribbon
Imports ZALDETIA.Language


Public Class RemarkForm

    Private swFolderAtt As String = Language("110748")


    Private IsCancell As Boolean = False
    Private strRemark As String = ""

    ''' <summary>
    ''' Holds one row per attached file name, in the order the files were added. Its single column
    ''' is added on Load.
    ''' </summary>
    Private dtAttach As New DataTable

    Private drowAttach As DataRow
    Private openFile1 As OpenFileDialog


    ''' <summary>
    ''' Blocks on ShowDialog until the form closes, then passes out strRemark. That is the saved
    ''' file path, or an empty string after Cancel, a blank remark or closing by the window frame.
    ''' Returns True only after Save, because the flag starts False and only btnSave sets it True.
    ''' </summary>
    Public Function PromptRemark(ByRef pcRemark As String) As Boolean
        ShowDialog()
        pcRemark = strRemark
        Return IsCancell
    End Function

    Private Sub txtForumFm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Icon = My.Forms.TapeChartForm.Icon
        AllowFormChrome = AppState.allowFormChrome
        With dtAttach.Columns
            .Add(Language("110872"))
        End With

        ' btnAttachFile_Click checks the same setting, so attaching stays off even if the button
        ' is reached.
        If AppSettings.ShowParameters Then
            hdrAttachment.Enabled = False
        End If
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        ' Text that is empty or only whitespace writes no file, yet still closes as a Save with an
        ' empty path.
        If Trim(txtRemark.Text) <> "" Then

            Dim swPath As String = AppState.AppDataFolder & Language("110876")
            ' The name is the current time formatted with a looked-up pattern plus a looked-up
            ' suffix. Because AppendText is used, a second save that resolves to the same name
            ' appends to that file instead of replacing it.
            Dim swFile As String = Format(Now(), Language("110880")) & Language("110884")

            If Not System.IO.Directory.Exists(swPath) Then
                System.IO.Directory.CreateDirectory(swPath)
            End If
            Dim sw As StreamWriter
            sw = File.AppendText(swPath & swFile)
            With sw
                .Write(txtRemark.Text)
                .Close()
            End With
            sw = Nothing
            ' The caller receives the file path, not the remark text.
            strRemark = swPath & swFile
        Else
            strRemark = ""
        End If
        IsCancell = True
        Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        IsCancell = False
        Close()
    End Sub

    Private Sub btnAttachFile_Click(sender As Object, e As EventArgs) Handles btnAttachFile.Click
        If AppSettings.ShowParameters Then Exit Sub
        Dim ox As OpenFileDialog
        Dim swFileOrg, swFileTo, swFileName, swPath As String
        Dim drow As DataRow

        Try
            swPath = AppState.AppDataFolder & Language("110888")
            swFileTo = ""
            swFileOrg = ""
            swFileName = ""


            ox = New OpenFileDialog
            With ox
                .Multiselect = True
                .Filter = Language("110892")
            End With

            If ox.ShowDialog = Windows.Forms.DialogResult.OK Then
                If Directory.Exists(swPath) = False Then
                    Directory.CreateDirectory(swPath)
                End If
                For Each swFileOrg In ox.FileNames
                    drow = dtAttach.NewRow

                    swFileName = Path.GetFileName(swFileOrg)
                    swFileTo = swPath & swFileName
                    ' Full paths are compared ignoring case. This stops a file picked from inside
                    ' the attachment folder from being deleted before it is copied onto itself.
                    Dim blnSameFile As Boolean = String.Equals(Path.GetFullPath(swFileOrg), Path.GetFullPath(swFileTo), StringComparison.OrdinalIgnoreCase)

                    ' The old target is removed first because File.Copy without the overwrite flag
                    ' throws when the destination exists.
                    If File.Exists(swFileTo) AndAlso Not blnSameFile Then
                        File.Delete(swFileTo)
                    End If

                    If File.Exists(swFileOrg) AndAlso Not blnSameFile Then
                        File.Copy(swFileOrg, swFileTo)
                    End If

                    ' The row is added even when the source file was missing and nothing was
                    ' copied.
                    drow.Item(Language("110896")) = swFileName

                    dtAttach.Rows.Add(drow)
                Next
                ShowDataGridAttechfile()
            End If
            ox = Nothing
        Catch ex As Exception
            AppState.HandleError(swFolderAtt & Language("110900"), ex.Message, "")
        End Try
    End Sub

    Private Sub ShowDataGridAttechfile()
        Try
            With dgAttechFile
                ' Rows and columns are cleared each time, so the grid always mirrors dtAttach from
                ' scratch.
                .Rows.Clear()
                .Columns.Clear()

                .RowHeadersVisible = False

                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .AllowUserToResizeRows = False

                .BackgroundColor = Color.White
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing

                .Columns.Add(Language("110904"), Language("110908"))
                .Columns.Add(Language("110912"), "")
                .Columns.Item(0).Width = 315
                ' Column 0 has a fixed width of 315, and column 1 gets a width computed by
                ' SalesHelpers from the grid.
                .Columns.Item(1).Width = SalesHelpers.CalculateGridRemainingWidth(dgAttechFile, 1, 3)

                For Each col As DataGridViewColumn In dgAttechFile.Columns
                    Select Case col.Index
                        Case 0
                            col.ReadOnly = True
                    End Select
                Next

                Dim i As Integer

                ' Grid row i is filled from dtAttach row i. Removal in
                ' dgAttechFile_CellContentClick depends on this alignment.
                For i = 0 To dtAttach.Rows.Count - 1
                    Dim link As New KryptonDataGridViewLinkCell
                    link.Value = Language("110916")
                    link.LinkBehavior = LinkBehavior.AlwaysUnderline
                    link.LinkColor = Color.Blue

                    .Rows.Add()
                    .Rows(i).Cells(Language("110920")).Value = dtAttach.Rows(i).Item(Language("110924"))
                    .Rows(i).Cells(Language("110928")) = link

                    .Rows(i).Height = 24
                Next
            End With
        Catch ex As Exception
            AppState.HandleError(swFolderAtt & Language("110932"), ex.Message, "")
        End Try
    End Sub

    Private Sub dgAttechFile_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAttechFile.CellContentClick

        Dim swPath As String = AppState.AppDataFolder & Language("110936")
        Dim swFile As String = ""

        Try
            ' Only the link column (index 1) removes an attachment, tested through CurrentCell
            ' rather than e.ColumnIndex.
            If (dgAttechFile.CurrentCell.ColumnIndex = 1) Then
                swFile = swPath & dgAttechFile.Rows(e.RowIndex).Cells(0).Value

                If File.Exists(swFile) Then
                    File.Delete(swFile)
                End If

                ' The row is removed at the clicked index, changes are accepted, and the grid is
                ' rebuilt so the remaining indexes line up again.
                dtAttach.Rows.RemoveAt(e.RowIndex)
                dtAttach.AcceptChanges()
                ShowDataGridAttechfile()

            End If

        Catch ex As Exception
            AppState.HandleError(swFolderAtt & Language("110940"), ex.Message, "")
        End Try

    End Sub

End Class
