' Shows a modal grid of names with a check-box column, lets the user check one row, and hands back
' a numeric engine ID. A caller passes the starting ID to ShowEngineDialog, which stores it in
' intEngineID before ShowDialog so that the Load handler's LoadEngine can pre-check the matching
' row. Clicking a check box clears every other check, and OK turns the checked row's name text
' into an ID before closing. Errors in each handler go to AppState.HandleError rather than being
' raised.
Imports ComponentFactory.Krypton.Toolkit

Public Class EngineSelectionDialog
  Private strModuleName As String = "MoeMessageBox."

#Region "Public Parameters"
  Private blnLoaded As Boolean = False
  Private intCheckFlag As Integer = 0 'In Parameter
  ''' <summary>
  ''' Shared by ShowEngineDialog, LoadEngine and btnOk_Click: LoadEngine reads it to pre-check a
  ''' row, and only OK with a checked, listed name overwrites it, so Close returns the value passed
  ''' in.
  ''' </summary>
  Private intEngineID As Integer = 0 'In/Out Parameter. Engine ID
#End Region

  Public Sub New()
    MyBase.new()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call.

  End Sub

  Private Sub EngineSelectionDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Try
      Me.Icon = My.Forms.TapeChartForm.Icon
      Me.AllowFormChrome = AppState.allowFormChrome
      blnLoaded = False

      'Load Engine List
      LoadEngine()

      blnLoaded = True
      Cursor = Cursors.WaitCursor

    Catch ex As Exception
      AppState.HandleError(strModuleName + "Control_Load() : ", ex.Message, "")
    Finally
      ' Runs whether or not loading failed, so the form always ends with the default cursor.
      Cursor = Cursors.Default
    End Try

  End Sub

  Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
    Dim strEngine As String = ""
    Try

      For intData As Integer = 0 To dgEngine.RowCount - 1
        'Find Chkbox Column, If True : Return value
        If (dgEngine(0, intData).Value = True) Then
          strEngine = dgEngine(2, intData).Value

          ' Both sides are upper-cased, so a cell in any letter case reaches the same case. The ID
          ' comes from this fixed table, not from the hidden ID column read in LoadEngine, and a
          ' name matching no case leaves intEngineID at its earlier value.
          Select Case UCase(strEngine)
            Case UCase("Toyota")
              intEngineID = 0
              Exit For
            Case UCase("Ford")
              intEngineID = 1
              Exit For
            Case UCase("GM")
              intEngineID = 2
              Exit For
            Case UCase("Mazda")
              intEngineID = 3
              Exit For
            Case UCase("Honda")
              intEngineID = 4
              Exit For
            Case UCase("Nissan")
              intEngineID = 5
              Exit For
            Case UCase("Mitsubishi")
              intEngineID = 6
              Exit For
            Case UCase("Mini Cooper")
              intEngineID = 9
              Exit For
            Case UCase("Suzuki")
              intEngineID = 10
              Exit For
            Case UCase("Isuzu")
              intEngineID = 8
              Exit For
            Case UCase("BMW")
              intEngineID = 11
              Exit For
            Case UCase("Porsche")
              intEngineID = 12
              Exit For
          End Select
          ' Only the first checked row is considered, whether or not its name matched.
          Exit For
        End If
      Next


      Me.Close()
    Catch ex As Exception
      AppState.HandleError(strModuleName + "btnOK_Click() : ", ex.Message, "")
    End Try
  End Sub

  Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
    Me.Close()
  End Sub

  Private Sub dgEngine_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgEngine.CellContentClick
    Dim intRow As Integer = 0
    Dim intCol As Integer
    Try
      ' Clicks on the header row arrive with row index -1 and are ignored.
      If e.RowIndex = -1 Then Exit Sub
      intRow = e.RowIndex
      intCol = e.ColumnIndex

      If intCol = 0 Then
        ' Unchecking every row before checking the clicked one keeps at most one row checked,
        ' which btnOk_Click relies on when it reads only the first checked row.
        For intData As Integer = 0 To dgEngine.Rows.Count - 1
          'Find Chkbox Column, If True : Return value
          If (dgEngine(0, intData).Value = True) Then
            dgEngine(0, intData).Value = False
          End If
        Next
        dgEngine(0, intRow).Value = True
      End If

    Catch ex As Exception
      AppState.HandleError(strModuleName + "dgModule_CellContentClick() : ", ex.Message, "")
    End Try
  End Sub

  Public Function ShowEngineDialog(ByVal ChkFlg As Integer, ByVal IdEngineID As Integer) As Integer
    Try

      'Passing Parameter
      intCheckFlag = ChkFlg
      intEngineID = IdEngineID

      ' ShowDialog blocks until Close is called; Load, and so LoadEngine, runs inside it and reads
      ' the intEngineID stored just above.
      Me.ShowDialog()

      Return intEngineID
    Catch ex As Exception
      AppState.HandleError(strModuleName + "ShowForm() : ", ex.Message, "")
      ' Returns whatever intEngineID holds at that moment, which is the passed-in ID unless OK had
      ' already changed it.
      Return intEngineID
    End Try

  End Function

  Private Sub LoadEngine()
    Dim dt As DataTable = Nothing
    Try

      dt = New DataTable()
      dt = DatabaseModule.BuildOptionTable(True)

      With dgEngine
        .DataSource = Nothing
        .Columns.Clear()

        .RowHeadersVisible = False
        .AllowUserToAddRows = False
        .AllowUserToDeleteRows = False
        .AllowUserToResizeColumns = True
        .AllowUserToResizeRows = False
        .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        .BackgroundColor = Color.White

        .MultiSelect = False
        .GridStyles.StyleColumn = GridStyle.List

        ' Inserted before DataSource is set, so the table's columns follow at indexes 1 and 2,
        ' which the fixed indexes below and in the other handlers assume.
        .Columns.Insert(0, New KryptonDataGridViewCheckBoxColumn())
        .Columns(0).Width = 20
        .DataSource = dt

        .Columns(0).Resizable = DataGridViewTriState.False
        .Columns(1).Visible = False

        .Columns(2).Width = SalesHelpers.CalculateGridRemainingWidth(dgEngine, 1, 8)
        .Columns(2).HeaderText = "ผู้ผลิตรถยนต์"
        .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        .Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable

      End With

      ' Only the check-box column stays editable.
      For Each col As DataGridViewColumn In dgEngine.Columns
        If col.Index <> 0 Then
          col.ReadOnly = True
        End If
      Next

      'Find Chkbox Checked
      For intData As Integer = 0 To dgEngine.Rows.Count - 1
        'Find Chkbox Column, If True : Return value
        If (Val(dgEngine.Rows(intData).Cells(1).Value) = intEngineID) Then
          ' Val turns the hidden column-1 value into a number for comparison with intEngineID;
          ' only the first matching row is checked and selected, and if none matches, no row
          ' starts checked.
          dgEngine.Rows(intData).Cells(0).Value = True
          dgEngine.Rows(intData).Selected = True
          Exit For
        End If
      Next

      ' The heading shows the row count followed by the text of MessageCatalog entry 2283.
      hgEngineName.ValuesSecondary.Heading = dgEngine.RowCount.ToString & MessageCatalog.GetText(2283, "รายการ")

    Catch ex As Exception
      AppState.HandleError(strModuleName + "jz_LoadEngine() : ", ex.Message, "")
    End Try
  End Sub
End Class
