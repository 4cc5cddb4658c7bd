' Lists network record locks in a grid and lets the user release selected ones. On load, a
' GridDataService fills the grid and the form labels and sizes its columns. A header checkbox and
' the per-row Select cells keep each other in step through the vefClientChecked flag. Delete
' passes each checked row's hidden No value to SaveEntry, then refreshes the tape chart floor view
' and closes the form.
Imports ComponentFactory.Krypton.Toolkit

Public Class NetworkLocksForm

#Region "Declarations"

    Private velErrorPath As String
    Private vefGridFunctions As GridDataService
    ''' <summary>
    ''' Stays False until load finishes, so CellClick ignores clicks that arrive while the grid is
    ''' still being filled.
    ''' </summary>
    Private vefFormIsLoaded As Boolean
    ''' <summary>
    ''' Set while CellClick updates chkAll, so chkAll_CheckedChanged does not then reapply the
    ''' header state to every row.
    ''' </summary>
    Private vefClientChecked As Boolean
    ''' <summary>
    ''' Grid column positions from 0 to 9 that the rest of the code uses to address cells.
    ''' </summary>
    Private Const _Select_ = 0
    Private Const _No = 1
    Private Const _LockID = 2
    Private Const _Label = 3
    Private Const _USERNAME = 4
    Private Const _UserIP = 5
    Private Const _RecordID = 6
    Private Const _Remove = 7
    Private Const _RecordLocked = 8
    Private Const _Connection_Type = 9
#End Region

#Region "Initialize"
    Sub New()
        ' Holds the class name, which is used as the prefix for error locations passed to
        ' HandleError.
        velErrorPath = System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name
        ' This call is required by the designer.
        InitializeComponent()
    End Sub
#End Region

#Region "Form Load"
    Private Sub frmNetworkLOGs_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub
    Private Sub frmNetworkLOGs_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Drops the service reference; Load creates a new one each time the form opens.
        vefGridFunctions = Nothing
    End Sub

    Private Sub frmNetworkLOGs_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        vefFormIsLoaded = False

        Me.Icon = My.Forms.TapeChartForm.Icon
        Me.AllowFormChrome = AppState.allowFormChrome

        vefGridFunctions = New GridDataService

        LoadVariables()

        vefClientChecked = False

        vefFormIsLoaded = True

    End Sub
    Private Sub LoadVariables()
        Try

            ' Cleared before the grid is reloaded, so the header checkbox does not start out
            ' showing a stale select-all state.
            chkAll.Checked = False

            vefGridFunctions.LoadGrid(dgNetworkLocks)
            With dgNetworkLocks
                .Columns(_Connection_Type).Visible = False
                .Columns(_Remove).HeaderText = AppState.PrinterQueue
                .Columns(_RecordID).HeaderText = AppState.AppName & Chr(13) & AppState.AppName & ""
                .Columns(_LockID).HeaderText = MessageCatalog.GetPhrase(5, "Lock No.")
                .Columns(_Label).HeaderText = MessageCatalog.GetPhrase(718, "Select")
                .Columns(_USERNAME).HeaderText = MessageCatalog.GetPhrase(719, "Username")
                .Columns(_UserIP).HeaderText = MessageCatalog.GetPhrase(720, "User I.P.")
                .Columns(_RecordLocked).HeaderText = MessageCatalog.GetPhrase(721, "Record")
                ' Whether the Remove column appears depends on the printer-ready state.
                .Columns(_Remove).Visible = AppState.IsPrinterReady
                .Columns(_No).Visible = False

                .Columns(_RecordID).Width = 110
                .Columns(_Remove).Width = 90
                .Columns(_LockID).Width = 70
                .Columns(_Label).Width = 85
                .Columns(_USERNAME).Width = 100
                .Columns(_UserIP).Width = 85
                ' The Record column takes whatever width the fixed-width columns leave over.
                .Columns(_RecordLocked).Width = SalesHelpers.CalculateGridRemainingWidth(dgNetworkLocks, 8, 14)
            End With

            ' Places chkAll over the header of the Select column, centred vertically; with the
            ' grid at Y 10 and a 30-pixel header, Top = 10 + 15 - 6 = 19.
            chkAll.Top = dgNetworkLocks.Location.Y + (dgNetworkLocks.ColumnHeadersHeight() / 2) - 6
            chkAll.Left = dgNetworkLocks.Location.X + 3

            gbMain.ValuesSecondary.Heading = dgNetworkLocks.RowCount & MessageCatalog.GetPhrase(105, " Items Found")
            ' With no rows, there is nothing to release, so Delete is disabled.
            btnDelete.Enabled = Not (dgNetworkLocks.RowCount = 0)

            If AppSettings.ShowParameters Then
                Dim i As Integer
                For i = 0 To dgNetworkLocks.Rows.Count - 1
                    dgNetworkLocks.Rows(i).Cells(_RecordLocked).Value = "HID"
                Next
            End If

        Catch Ex As Exception
            AppState.HandleError(velErrorPath & ".LoadVariables", Ex.Message, "")
        End Try
    End Sub
#End Region

#Region "Ribbon Click"
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Try

            ' Stops before the confirmation prompt when no Select cell is checked.
            If SalesHelpers.CountCheckedRows(dgNetworkLocks) = 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetPhrase(107, "You need to select at least one record to delete to continue"), AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                Exit Sub
            End If


            If zaldetiaMsgBox.Show("Warning! This operation will remove the current lock from the selected computer lists. The user pressing the lock may loose unsaved data." & Chr(13) & Chr(13) & "Do you wish to proceed?", AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub

            Dim i As Integer
            Dim sType As String

            ' Each checked row's lock is released on its own, using the hidden No column as the
            ' key for SaveEntry.
            For i = 0 To dgNetworkLocks.Rows.Count - 1
                If dgNetworkLocks.Item(_Select_, i).Value = True Then
                    sType = dgNetworkLocks.Item(_No, i).Value.ToString
                    vefGridFunctions.SaveEntry(sType)
                End If
            Next

            ' Refreshes the tape chart floor view before closing, so it reflects the released
            ' locks.
            My.Forms.TapeChartForm.RefreshFloorView()

            Me.Close()

        Catch Ex As Exception
            AppState.HandleError(velErrorPath & ".btnDelete_Click", Ex.Message, "")
        End Try
    End Sub
#End Region

#Region "Items Click"
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        '
        ' Close the form
        '
        Me.Close()
    End Sub
    Private Sub dgNetworkLogs_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgNetworkLocks.CellClick
        Try
            If Not vefFormIsLoaded = True Then Exit Sub

            ' Row index -1 means the header row was clicked, and that click is left to chkAll.
            If e.RowIndex = -1 Then Exit Sub

            Dim iSelection As Integer = e.ColumnIndex

            Select Case iSelection
                Case Is = _Select_
                    vefClientChecked = True

                    ' Compares the cell's uncommitted edit value, not its committed Value. When
                    ' that value is True, chkAll is cleared.
                    If dgNetworkLocks.Item(_Select_, e.RowIndex).EditedFormattedValue = True Then
                        chkAll.Checked = False
                    Else

                        ' Adds one to the committed checked count to account for the row being
                        ' clicked. For example, with 2 of 3 rows checked, 2 + 1 = 3 ≥ 3, so chkAll
                        ' is set.
                        Dim check As Integer = SalesHelpers.CountCheckedRows(dgNetworkLocks) + 1
                        If check >= dgNetworkLocks.Rows.Count Then
                            chkAll.Checked = True
                        Else
                            chkAll.Checked = False
                        End If
                    End If

                    vefClientChecked = False

            End Select

        Catch Ex As Exception
            AppState.HandleError(velErrorPath & ".dgNetworkLogs_CellClick", Ex.Message, "")
        End Try
    End Sub
    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        ' Skips the update when the change came from CellClick, so the user's individual row
        ' choices are kept.
        If vefClientChecked = True Then Exit Sub

        SalesHelpers.SetColumnChecked(dgNetworkLocks, chkAll.CheckState, _Select_)
    End Sub
#End Region

End Class
