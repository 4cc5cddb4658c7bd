''' <summary>
''' A modal checklist dialog that lets the user tick rows from a database-bound grid and then
''' appends the newly ticked ones to a list the caller already holds. OpenDialog stores the caller's
''' table, column, option value and selected-list grid in fields, then shows the form. Load fills
''' dgList through PopulateGrid, which pre-ticks each row whose column 1 value already appears in
''' the caller's grid. On OK, SaveSelection runs one parameterized insert per newly ticked row,
''' hands rows that were unticked but are in the caller's grid to a StatusUpdater, and the form
''' closes so OpenDialog returns True. The select-all checkbox and the grid's first column are kept
''' in step, with isFromOptionButtonClicked stopping the two handlers from driving each other.
''' </summary>
Public Class SelectionDialog2
    Public Sub New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
    End Sub
#Region "Variables"
    Private strModuleName As String = Global.Reports.ResourceStrings.StringTable.GetString2(192256)
    ''' <summary>
    ''' Set while dgList_CellClick changes chkAll, so that chkAll_CheckedChanged does not push that
    ''' state back onto every row.
    ''' </summary>
    Private isFromOptionButtonClicked As Boolean
    ''' <summary>
    ''' intSelectedId holds the column 1 id of the row being inserted; intGUIColumn is the column of
    ''' the caller's grid whose value is passed to UpdateStatus.
    ''' </summary>
    Private intSelectedId, intGUIColumn As Integer
    Private strRptTable, rptSelectedColumnName As String
    Private intRptOption As Integer
    ''' <summary>
    ''' Only one of these is set per OpenDialog call, chosen by intRptOption; the others keep their
    ''' earlier values, which are 0 on a new instance.
    ''' </summary>
    Private intValueOpt1, intValueOpt2, intValueOpt3 As Integer
    ''' <summary>
    ''' False while Load is filling the grid, so cell clicks are ignored until population is
    ''' finished.
    ''' </summary>
    Private blnEditMode As Boolean
    ''' <summary>
    ''' Returned by OpenDialog; it is reset on each call and set to True only by the OK button.
    ''' </summary>
    Private isValueSelectionChanged As Boolean
    Private rptDgSelectedList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
#End Region
    ''' <summary>
    ''' When fromUnPackSearch is True, the grid is only bound, with no header setup, select-all
    ''' placement or pre-ticking.
    ''' </summary>
    Public Sub PopulateGrid(ByVal dgView As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, Optional ByVal fromUnPackSearch As Boolean = False)
        Dim sql As String = ""
        Try
            chkAll.Checked = False
            'Clear Select All Checkbox
            sql = Global.Reports.ResourceStrings.StringTable.GetString2(192260)
            Call DatabaseModule.BindGridFromQuery(sql, dgView, True)
            If Not fromUnPackSearch = True Then
                With dgView
                    .Columns(1).HeaderText = Global.Reports.ResourceStrings.StringTable.GetString2(192264)
                    ' Column 1 holds the id that MarkMatchingRows and SaveSelection compare, so it
                    ' is hidden but still read.
                    .Columns(1).Visible = False
                    .Columns(2).HeaderText = Global.Reports.MessageCatalog.GetText(731, Global.Reports.ResourceStrings.StringTable.GetString2(192268))
                    .Columns(3).HeaderText = Global.Reports.MessageCatalog.GetText(732, Global.Reports.ResourceStrings.StringTable.GetString2(192272))
                    .Columns(2).Width = 120
                    .Columns(3).Width = SalesHelpers.CalculateGridRemainingWidth(dgView, 3, 14)
                End With
                ' Centres the select-all box on the header of column 0: with the grid at Y=40 and
                ' a header height of 24, Top is 40+12-5=47.
                chkAll.Top = (dgView.Location.Y + (dgView.ColumnHeadersHeight / 2)) - 5
                chkAll.Left = dgView.Location.X + 3
                gbMain.ValuesSecondary.Heading = dgView.RowCount & Global.Reports.MessageCatalog.GetText(173, Global.Reports.ResourceStrings.StringTable.GetString2(192276))
                ' This reads rptDgSelectedList, so OpenDialog must have set it before this path
                ' runs.
                MarkMatchingRows()
            End If
        Catch ex As Exception
            AppState.HandleError(strModuleName & Global.Reports.ResourceStrings.StringTable.GetString2(192280), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Compares every dgList row with every caller row on column 1. It only ever ticks: with caller
    ''' ids 3 and 7 and dgList ids 3, 5, 7, rows 0 and 2 are ticked and row 1 is left as it was.
    ''' </summary>
    Public Sub MarkMatchingRows()
        ' An empty caller list leaves every row unticked.
        If rptDgSelectedList.Rows.Count = 0 Then Exit Sub

        Try
            'Mark checkbox for records that are in the existing list
            For i As Integer = 0 To dgList.Rows.Count - 1
                For j As Integer = 0 To rptDgSelectedList.Rows.Count - 1
                    If dgList.Item(1, i).Value = rptDgSelectedList.Item(1, j).Value Then
                        dgList.Item(0, i).Value = True
                    End If
                Next j
            Next i
        Catch ex As Exception
            AppState.HandleError(strModuleName & Global.Reports.ResourceStrings.StringTable.GetString2(192284), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Walks dgList once. A ticked row whose id is not in the caller's grid is inserted, and an
    ''' unticked row whose id is in it is passed to UpdateStatus. Ticked rows that are already
    ''' present are skipped, so pressing OK again does not duplicate them.
    ''' </summary>
    Private Function SaveSelection() As Boolean
        Dim blYesToAllClicked As Boolean
        ' One command serves every insert; only its parameters are rebuilt for each row.
        Dim objExistCmd As New SqlClient.SqlCommand
        Dim objStatus As New StatusUpdater
        ' The status updater is given the column name before any UpdateStatus call.
        objStatus.SetStatusCode(rptSelectedColumnName)
        Try
            Dim strSQL As String
            strSQL = Global.Reports.ResourceStrings.StringTable.GetString2(192288)
            With objExistCmd
                .Parameters.Clear()
                'Change the SQL from query to sqlcommand and catch the Exception if the values are duplicate
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .CommandText = strSQL
            End With
            For i As Integer = 0 To dgList.Rows.Count - 1
                If dgList.Item(0, i).Value = True Then
                    'Check empty Record
                    If rptDgSelectedList.Rows.Count > 0 Then
                        ' Here blYesToAllClicked becomes True when the ticked id is found in the
                        ' caller's grid, which skips the insert.
                        blYesToAllClicked = False
                        For j As Integer = 0 To rptDgSelectedList.Rows.Count - 1
                            If dgList.Item(1, i).Value = rptDgSelectedList.Item(1, j).Value Then
                                blYesToAllClicked = True
                                Exit For
                            End If
                        Next
                        If blYesToAllClicked = False Then
                            With objExistCmd.Parameters
                                ' Insert New Record       
                                .Clear()
                                intSelectedId = dgList.Item(1, i).Value
                                .AddWithValue(Global.Reports.ResourceStrings.StringTable.GetString2(192292), intSelectedId)
                                ' All three option values are sent with each insert, whichever one
                                ' this dialog call set.
                                .AddWithValue(Global.Reports.ResourceStrings.StringTable.GetString2(192296), intValueOpt1)
                                .AddWithValue(Global.Reports.ResourceStrings.StringTable.GetString2(192300), intValueOpt2)
                                .AddWithValue(Global.Reports.ResourceStrings.StringTable.GetString2(192304), intValueOpt3)
                                .AddWithValue(Global.Reports.ResourceStrings.StringTable.GetString2(192308), Global.Reports.ResourceStrings.StringTable.GetString2(192312))
                                .AddWithValue(Global.Reports.ResourceStrings.StringTable.GetString2(192316), strRptTable)
                            End With
                            objExistCmd.ExecuteNonQuery()
                        End If
                    Else
                        ' With an empty caller grid, every ticked row is inserted without a
                        ' lookup.
                        With objExistCmd.Parameters
                            ' Insert New Record       
                            .Clear()
                            intSelectedId = dgList.Item(1, i).Value
                            .AddWithValue(Global.Reports.ResourceStrings.StringTable.GetString2(192320), intSelectedId)
                            .AddWithValue(Global.Reports.ResourceStrings.StringTable.GetString2(192324), intValueOpt1)
                            .AddWithValue(Global.Reports.ResourceStrings.StringTable.GetString2(192328), intValueOpt2)
                            .AddWithValue(Global.Reports.ResourceStrings.StringTable.GetString2(192332), intValueOpt3)
                            .AddWithValue(Global.Reports.ResourceStrings.StringTable.GetString2(192336), Global.Reports.ResourceStrings.StringTable.GetString2(192340))
                            .AddWithValue(Global.Reports.ResourceStrings.StringTable.GetString2(192344), strRptTable)
                        End With
                        objExistCmd.ExecuteNonQuery()
                    End If
                Else
                    ' Start - To accommodate overwrite save mode
                    If rptDgSelectedList.Rows.Count > 0 Then
                        For j As Integer = 0 To rptDgSelectedList.Rows.Count - 1
                            If dgList.Item(1, i).Value = rptDgSelectedList.Item(1, j).Value Then
                                objStatus.UpdateStatus(rptDgSelectedList.Item(intGUIColumn, j).Value)
                                Exit For
                            End If
                        Next
                    End If
                    ' End
                End If
            Next
        Catch ex As Exception
            ' The loop stops at the first failure; rows handled before it stay written and the
            ' function returns False.
            AppState.HandleError(strModuleName & Global.Reports.ResourceStrings.StringTable.GetString2(192348), ex.Message, "")
            Return False
        Finally
            ' Runs on both the success path and the failure path; the Return True below is reached
            ' only without an exception.
            objExistCmd.Parameters.Clear()
            objExistCmd = Nothing
            objStatus = Nothing
        End Try

        Return True
    End Function
    ''' <summary>
    ''' Blocks on ShowDialog until the form closes. If an exception is caught here, the function
    ''' ends without a Return and so yields False.
    ''' </summary>
    Public Function OpenDialog(ByVal currRptTable As String, ByVal currRptColumn As String, ByVal rptValue As Integer, ByVal rptOption As Integer, ByRef dgSelectedList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, ByVal dgSelectedListGUI As Integer) As Boolean
        Try
            isValueSelectionChanged = False
            strRptTable = currRptTable
            rptSelectedColumnName = currRptColumn
            intRptOption = rptOption
            rptDgSelectedList = dgSelectedList
            intGUIColumn = dgSelectedListGUI

            ' Options 0 and 1 both fill the first value; any option outside 0 to 3 sets none of
            ' the three.
            If intRptOption = 0 Or intRptOption = 1 Then
                intValueOpt1 = rptValue
            ElseIf intRptOption = 2 Then
                intValueOpt2 = rptValue
            ElseIf intRptOption = 3 Then
                intValueOpt3 = rptValue
            End If

            ' Load fires inside ShowDialog, which is why every field above is set first.
            Me.ShowDialog()
            Return isValueSelectionChanged
        Catch ex As Exception
            AppState.HandleError(strModuleName & Global.Reports.ResourceStrings.StringTable.GetString2(192352), ex.Message, "")
        End Try
    End Function
    Private Sub SelectionDialog2_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub SelectionDialog2_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Drops the form's reference to the caller's grid once the dialog has closed.
        rptDgSelectedList = Nothing
    End Sub

    Private Sub SelectionDialog2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Keeps dgList_CellClick inert until PopulateGrid has finished.
            blnEditMode = False
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            PopulateGrid(dgList)
            isFromOptionButtonClicked = False
            blnEditMode = True
        Catch ex As Exception
            AppState.HandleError(strModuleName & Global.Reports.ResourceStrings.StringTable.GetString2(192356), ex.Message, "")
        End Try
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            Try
                ' ChangeButtonText is called only when saving succeeded and the column name
                ' matches one particular resource string.
                If SaveSelection() Then ' Save each from dgList but doesn't need to update every record if the content doesn't change
                    If rptSelectedColumnName = Global.Reports.ResourceStrings.StringTable.GetString2(192360) Then
                        Call My.Forms.GetOwnerForm().ChangeButtonText(False)
                    End If
                End If
                ' Set even when SaveSelection returned False, so the caller sees True after any OK
                ' click.
                isValueSelectionChanged = True
                btnClose_Click(sender, e)
            Catch ex As Exception
                AppState.HandleError(strModuleName & Global.Reports.ResourceStrings.StringTable.GetString2(192364), ex.Message, "")
            End Try
        Catch ex As Exception
            AppState.HandleError(strModuleName & Global.Reports.ResourceStrings.StringTable.GetString2(192368), ex.Message, "")
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub dgList_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgList.CellClick
        Try
            ' Header clicks have RowIndex -1 and are ignored, as are clicks made before Load has
            ' finished.
            If Not blnEditMode Or e.RowIndex = -1 Then Exit Sub
            Select Case e.ColumnIndex
                Case 0 'Select or deselect all 
                    'Set Select All button status
                    Me.isFromOptionButtonClicked = True
                    ' A True value here clears select-all. Otherwise one is added to
                    ' CountCheckedRows: with 10 rows, a result of 9 gives 10 >= 10 and ticks
                    ' chkAll, while 8 gives 9 and clears it.
                    If Me.dgList.Item(0, e.RowIndex).EditedFormattedValue = True Then
                        chkAll.Checked = False
                    Else
                        'Set all button status if possible
                        If SalesHelpers.CountCheckedRows(Me.dgList) + 1 >= Me.dgList.Rows.Count Then
                            chkAll.Checked = True
                        Else
                            chkAll.Checked = False
                        End If
                    End If
                    Me.isFromOptionButtonClicked = False
            End Select

        Catch ex As Exception
            AppState.HandleError(strModuleName & Global.Reports.ResourceStrings.StringTable.GetString2(192372), ex.Message, "")
        End Try
    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Try
            ' Skips the change when it came from a row click rather than from the user ticking
            ' chkAll.
            If isFromOptionButtonClicked = True Then Exit Sub
            ' Applies chkAll's state to column 0 of dgList through SetColumnChecked.
            Call SalesHelpers.SetColumnChecked(Me.dgList, chkAll.CheckState, 0)
        Catch ex As Exception
            AppState.HandleError(strModuleName & Global.Reports.ResourceStrings.StringTable.GetString2(192376), ex.Message, "")
        End Try
    End Sub
End Class
