''' <summary>
''' Lets the user view and edit a grid of rates for one session keyed by a fresh GUID, filtered by
''' unit type and business source. Load builds a SheetController, fills the two combo boxes,
''' registers the session id with the controller, loads the grid for that id and applies the filter.
''' Keystrokes and cell exits push edited values into the controller. Leaving a flagged header cell
''' in columns 2 to 7 spreads a percentage of its value onto the following rows of the matching
''' type. OK commits the grid rows for the session id, and closing by any route saves the id through
''' DataAccess.SaveValue.
''' </summary>
Public Class RateSelectorForm

    ''' <summary>
    ''' Cleared at the start of Load and set once the combos are bound, just before the grid is
    ''' loaded.
    ''' </summary>
    Private IsFormLoaded As Boolean
    ''' <summary>
    ''' Created in Load before AddrRFQ runs, because AddrRFQ registers the session with it; every
    ''' later grid load, edit and commit goes through this instance.
    ''' </summary>
    Private TaskRate As SheetController
    ''' <summary>
    ''' Session key generated in AddrRFQ and passed to SaveEntry, LoadPrimaryGrid, CommitPrimaryRows
    ''' and the value saved on close.
    ''' </summary>
    Private UniqueID As String
    Private OperationID As Integer = 19

    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
    Private Sub RateSelectorForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub
    ''' <summary>
    ''' Runs on every close, whether from OK, Cancel or the window frame, so the session id is
    ''' stored under lockEstimateNumber even when nothing was committed.
    ''' </summary>
    Private Sub RateSelectorForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DataAccess.SaveValue(modRecordLocks.lockEstimateNumber, UniqueID)
    End Sub
    Private Sub RateSelectorForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            IsFormLoaded = False
            Me.Icon = My.Forms.FloorPlanForm.Icon
            Me.AllowFormChrome = GlobalState.IsInitialized
            TaskRate = New SheetController
            ' Set before any other controller call, so every later call runs with the controller
            ' in detail mode.
            TaskRate.DetailMode = True

            ' Order matters: SetGrid cuts the grid to its header row, AddrRFQ creates UniqueID and
            ' registers it, and only then can LoadPrimaryGrid fill the grid for that id.
            SetText()
            SetGrid()
            AddrRFQ()
            IsFormLoaded = True
            TaskRate.LoadPrimaryGrid(flxgdRate, UniqueID)

            ' Index 1 is the second unit by description. With one unit or none the combo keeps its
            ' default selection, and a SelectedValue of zero or less later turns the unit filter
            ' off.
            If cboUnitType.Items.Count > 1 Then
                cboUnitType.SelectedIndex = 1
            End If

            ' Calls the GO handler directly so the grid opens already filtered by the chosen unit
            ' and source.
            Call btnGO_Click(sender, e)
        Catch ex As Exception
            ' A failure in any step is only logged, so the form still opens with whatever steps
            ' had completed.
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Creates the session id, fills both filter combos and registers the id with the controller;
    ''' it needs TaskRate to exist already.
    ''' </summary>
    Private Sub AddrRFQ()
        Dim strSQL As String = ""

        Try
            UniqueID = System.Guid.NewGuid.ToString

            ' Each unit's display text is its description, 50 spaces, then its code, while its
            ' value is the code; units with an empty code are left out.
            strSQL = "SELECT Code, Description + Space(50) + Code AS Description "
            strSQL = strSQL & " FROM MdlUnits "
            strSQL = strSQL & " WHERE Code<>'' "
            strSQL = strSQL & " ORDER BY Description "
            DataAccess.BindDataGridView(strSQL, cboUnitType, False, False)

            ' The business source list holds at most one entry: the POAutoFill setting from the
            ' first SysSetup row, used as both value and text.
            strSQL = "SELECT TOP 1 POAutoFill As Code"
            strSQL = strSQL & ",POAutoFill As Description "
            strSQL = strSQL & " FROM SysSetup "
            DataAccess.BindDataGridView(strSQL, cboBusinessSource, False, False)

            ' Selecting it makes it the source that FilterGrid compares against column 9.
            If cboBusinessSource.Items.Count > 0 Then
                cboBusinessSource.SelectedIndex = 0
            End If

            ' Registers the new id with the controller before LoadPrimaryGrid uses it in Load.
            TaskRate.SaveEntry(UniqueID)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Shows or hides each data row according to the two combos; row 0 is the header and is never
    ''' touched.
    ''' </summary>
    Private Sub FilterGrid()
        Dim blnShow As Boolean
        Dim intSourceId As Integer
        Dim intUnitType As Integer
        Dim strRowType As String
        Dim intRow As Integer

        Try
            With flxgdRate
                ' Redraw is suspended while row visibility changes and restored with a single
                ' Refresh at the end.
                .AutoRedraw = False
                For intRow = 1 To .Rows - 1
                    ' Column 10 holds the row type, column 8 the unit type and column 9 the source
                    ' id; Val turns blank text into 0.
                    strRowType = .Cell(intRow, 10).Text
                    intUnitType = Val(.Cell(intRow, 8).Text)
                    intSourceId = Val(.Cell(intRow, 9).Text)
                    blnShow = True
                    ' The unit filter applies only when the selected value is positive. For
                    ' example, with unit 3 selected, a row whose column 8 holds 2 is hidden.
                    If cboUnitType.SelectedValue > 0 Then
                        If intUnitType = cboUnitType.SelectedValue Then
                        Else
                            blnShow = False
                        End If
                    End If
                    If blnShow Then
                        ' Standard, Admin and Markup rows pass whatever their source. Any other
                        ' type must match the selected source, so an Overhead row with source 4 is
                        ' hidden while source 5 is selected.
                        If strRowType = "Standard" Or strRowType = "Admin" Or strRowType = "Markup" Then
                        ElseIf intSourceId = cboBusinessSource.SelectedValue Then
                        Else
                            blnShow = False
                        End If
                    End If
                    flxgdRate.Row(intRow).Visible = blnShow
                Next
                ' Column 1 is resized through GetRemainingGridWidth, less one, once the rows have
                ' been shown or hidden.
                .Column(1).Width = UiHelpers.GetRemainingGridWidth(flxgdRate, 1, 17) - 1
                .AutoRedraw = True
                .Refresh()
            End With
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub flxgdRate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles flxgdRate.KeyPress
        Try
            ' Handled takes the result of IsValidKeyForText; a True result keeps the key out of
            ' the grid and, below, out of the value sent to the controller.
            e.Handled = UiHelpers.IsValidKeyForText(e.KeyChar, flxgdRate.ActiveCell.Text, True, False, False)

            ' The grid text does not yet include the pressed key, so an accepted key is appended
            ' before converting, and backspace drops the last character. For example, "12" then
            ' "5" gives 125. Val stops at the first non-numeric character, so "12" then "." gives 12.
            Dim strNewText As String = flxgdRate.ActiveCell.Text
            If e.KeyChar = ControlChars.Back Then
                If strNewText.Length > 0 Then strNewText = strNewText.Substring(0, strNewText.Length - 1)
            ElseIf Not e.Handled Then
                strNewText = strNewText & CStr(e.KeyChar)
            End If
            Dim dblTValue As Double = Val(strNewText)
            ' The controller is updated on every keystroke, not only when the cell is left.
            TaskRate.SetPrimaryValue(flxgdRate.ActiveCell.Row, flxgdRate.ActiveCell.Col, dblTValue)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' When a cell in columns 2 to 7 of a row whose column 17 holds 1 is left, each following row
    ''' of that column's type gets the header value times that row's percentage column divided by
    ''' 100. Column 2 feeds Standard via column 11, 3 feeds Admin via 12, 4 feeds Travel via 15, 5
    ''' feeds Overhead via 13, 6 feeds Profit via 14 and 7 feeds Other via 16.
    ''' </summary>
    Private Sub flxgdRate_LeaveCell(ByVal sender As Object, ByVal e As FlexCell.Grid.LeaveCellEventArgs) Handles flxgdRate.LeaveCell
        Dim blnStarted As Boolean
        Dim dblMarkup As Double
        Dim intStartRow As Integer
        Dim dblHeaderValue As Double
        Dim dblDblCurValue As Double
        Dim i As Integer
        Dim dblSgDblCurValue As Double
        Dim j As Integer
        Dim dblTltCurValue As Double
        Dim k As Integer
        Dim dblFcrDblCurValue As Double
        Dim l As Integer
        Dim dblFirCurValue As Double
        Dim m As Integer

        Try
            Select Case flxgdRate.ActiveCell.Col
                ' Columns 0 and 1 are left with no reformatting and no cascade.
                Case 0, 1
                    Exit Sub
                Case Else
                    ' A non-zero value in column 0 marks a row whose entries are re-formatted with
                    ' the DecimalFormat format; other rows keep their text as typed.
                    If Val(flxgdRate.Cell(flxgdRate.ActiveCell.Row, 0).Text) > 0.0# Then
                        flxgdRate.ActiveCell.Text = Format(Val(flxgdRate.ActiveCell.Text), GlobalState.DecimalFormat)
                    End If
                    blnStarted = False
                    dblMarkup = 0.0#
                    With flxgdRate
                        ' Holds the left row's column 9 value, the source id FilterGrid uses. Only
                        ' cascaded rows with the same column 9 value are also passed to the
                        ' controller; the others change on screen only.
                        intStartRow = Val(.Cell(.ActiveCell.Row, 9).Text)
                        Select Case .ActiveCell.Col
                            Case 2
                                If Val(.Cell(flxgdRate.ActiveCell.Row, 17).Text) = 1 Then
                                    dblHeaderValue = Val(.Cell(.ActiveCell.Row, 2).Text)
                                    blnStarted = False
                                    ' The scan starts just below the header row. Rows of other
                                    ' types before the first match are skipped, and the first
                                    ' non-matching row after a match ends the whole handler, so
                                    ' only one contiguous block is updated. With a header value of
                                    ' 200 and a Standard row holding 15 in column 11, that row's
                                    ' column 2 becomes 30.
                                    For i = .ActiveCell.Row + 1 To .Rows - 1
                                        If .Cell(i, 10).Text = "Standard" Then
                                            dblMarkup = dblHeaderValue * Val(.Cell(i, 11).Text) / 100.0#
                                            .Cell(i, 2).Text = Format(dblMarkup, GlobalState.DecimalFormat)
                                            blnStarted = True

                                            If intStartRow = .Cell(i, 9).Text Then
                                                TaskRate.SetPrimaryValue(i, .ActiveCell.Col, dblMarkup)
                                            End If
                                        Else
                                            If (blnStarted) Then
                                                Exit Sub
                                            End If
                                        End If
                                    Next
                                End If
                            ' Same cascade for Admin rows, with the percentage taken from column
                            ' 12.
                            Case 3
                                If Val(.Cell(.ActiveCell.Row, 17).Text) = 1 Then
                                    dblDblCurValue = Val(.Cell(.ActiveCell.Row, 3).Text)
                                    blnStarted = False
                                    For i = .ActiveCell.Row + 1 To .Rows - 1
                                        If .Cell(i, 10).Text = "Admin" Then
                                            dblMarkup = dblDblCurValue * Val(.Cell(i, 12).Text) / 100.0#
                                            .Cell(i, 3).Text = Format(dblMarkup, GlobalState.DecimalFormat)
                                            blnStarted = True
                                            If intStartRow = .Cell(i, 9).Text Then
                                                TaskRate.SetPrimaryValue(i, .ActiveCell.Col, dblMarkup)
                                            End If
                                        Else
                                            If (blnStarted) Then
                                                Exit Sub
                                            End If
                                        End If
                                    Next
                                End If
                            ' Same cascade for Overhead rows, with the percentage taken from
                            ' column 13.
                            Case 5
                                If Val(.Cell(.ActiveCell.Row, 17).Text) = 1 Then
                                    dblSgDblCurValue = Val(.Cell(.ActiveCell.Row, 5).Text)
                                    blnStarted = False
                                    For j = .ActiveCell.Row + 1 To .Rows - 1
                                        If .Cell(j, 10).Text = "Overhead" Then
                                            dblMarkup = dblSgDblCurValue * Val(.Cell(j, 13).Text) / 100.0#
                                            .Cell(j, 5).Text = Format(dblMarkup, GlobalState.DecimalFormat)
                                            blnStarted = True
                                            If intStartRow = .Cell(j, 9).Text Then
                                                TaskRate.SetPrimaryValue(j, .ActiveCell.Col, dblMarkup)
                                            End If
                                        Else
                                            If (blnStarted) Then
                                                Exit Sub
                                            End If
                                        End If
                                    Next
                                End If
                            ' Same cascade for Profit rows, with the percentage taken from column
                            ' 14.
                            Case 6
                                If Val(.Cell(.ActiveCell.Row, 17).Text) = 1 Then
                                    dblTltCurValue = Val(.Cell(.ActiveCell.Row, 6).Text)
                                    blnStarted = False
                                    For k = .ActiveCell.Row + 1 To .Rows - 1
                                        If .Cell(k, 10).Text = "Profit" Then
                                            dblMarkup = dblTltCurValue * Val(.Cell(k, 14).Text) / 100.0#
                                            .Cell(k, 6).Text = Format(dblMarkup, GlobalState.DecimalFormat)
                                            blnStarted = True
                                            If intStartRow = .Cell(k, 9).Text Then
                                                blnStarted = True
                                                TaskRate.SetPrimaryValue(k, .ActiveCell.Col, dblMarkup)
                                            End If
                                        Else
                                            If (blnStarted) Then
                                                Exit Sub
                                            End If
                                        End If
                                    Next
                                End If
                            ' Same cascade for Travel rows, with the percentage taken from column
                            ' 15.
                            Case 4
                                If Val(.Cell(.ActiveCell.Row, 17).Text) = 1 Then
                                    dblFcrDblCurValue = Val(.Cell(.ActiveCell.Row, 4).Text)
                                    blnStarted = False
                                    For l = .ActiveCell.Row + 1 To .Rows - 1
                                        If .Cell(l, 10).Text = "Travel" Then
                                            dblMarkup = dblFcrDblCurValue * Val(.Cell(l, 15).Text) / 100.0#
                                            .Cell(l, 4).Text = Format(dblMarkup, GlobalState.DecimalFormat)
                                            blnStarted = True
                                            If intStartRow = .Cell(l, 9).Text Then
                                                TaskRate.SetPrimaryValue(l, .ActiveCell.Col, dblMarkup)
                                            End If
                                        Else
                                            If (blnStarted) Then
                                                Exit Sub
                                            End If
                                        End If
                                    Next
                                End If
                            ' Same cascade for Other rows, with the percentage taken from column
                            ' 16.
                            Case 7
                                If Val(.Cell(.ActiveCell.Row, 17).Text) = 1 Then
                                    dblFirCurValue = Val(.Cell(.ActiveCell.Row, 7).Text)
                                    blnStarted = False
                                    For m = .ActiveCell.Row + 1 To .Rows - 1
                                        If .Cell(m, 10).Text = "Other" Then
                                            dblMarkup = dblFirCurValue * Val(.Cell(m, 16).Text) / 100.0#
                                            .Cell(m, 7).Text = Format(dblMarkup, GlobalState.DecimalFormat)
                                            blnStarted = True
                                            If intStartRow = .Cell(m, 9).Text Then
                                                TaskRate.SetPrimaryValue(m, .ActiveCell.Col, dblMarkup)
                                            End If
                                        Else
                                            If (blnStarted) Then
                                                Exit Sub
                                            End If
                                        End If
                                    Next
                                End If
                        End Select
                    End With
            End Select
        Catch ex As Exception
            ' Logs the form and method name as the source, where the other handlers pass
            ' ex.Source.
            GlobalState.LogError(Me.Name & ":" & System.Reflection.MethodInfo.GetCurrentMethod().Name.ToString, ex.Message, "")
        End Try
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' The cursor is reset after the Try, so it returns to default even when the commit fails; on
    ''' failure the error is logged and the form stays open.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Cursor = Cursors.WaitCursor

        Try
            ' Close raises FormClosing, which saves the session id after the rows are committed.
            TaskRate.CommitPrimaryRows(UniqueID, flxgdRate)
            Me.Close()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Reapplies both filters from the current combo selections; Load also calls this once.
    ''' </summary>
    Private Sub btnGO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGO.Click
        Try
            FilterGrid()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' The grid starts with its header row only; LoadPrimaryGrid fills it for this session.
    ''' </summary>
    Private Sub SetGrid()
        flxgdRate.Rows = 1
    End Sub

    Private Sub SetText()
        Try
            ' Every "1" in the label's text is replaced with PropertyUnitText.
            lblUnitType.Text = Replace(lblUnitType.Text, "1", GlobalState.PropertyUnitText)
        Catch ex As Exception
            GlobalState.LogError(Me.Text & ":" & System.Reflection.MethodInfo.GetCurrentMethod().Name, ex.Message, "")
        End Try
    End Sub

End Class
