' Shows which server-list positions a unit type chosen in a combo box is linked to, as a grid of
' checkboxes, and saves changes to those links. On load, LoadScreen relabels the form, fills the
' combo, builds the grid from AppSettings.ServerList through LoadUnitEngineTable, and then has
' ReadUnitEngine tick the rows marked in the stored tag. On save, the ticked rows are written as
' marker characters into a positional tag string, which ExecuteSQL stores; if that works,
' doSaveLog records an entry. The inLoad and inCheckall flags mute the combo and select-all
' handlers while code changes those controls itself.
Imports ComponentFactory.Krypton.Toolkit
Imports App.Core
Imports App.Localization

Public Class UnitEngineForm
    ''' <summary>
    ''' Used only by ExecuteSQL; ReadUnitEngine and doSaveLog each build their own local command.
    ''' </summary>
    Dim cmd As SqlClient.SqlCommand
    ''' <summary>
    ''' Holds the most recent command text; doSaveLog also builds a local of the same name and then
    ''' assigns the finished text here through Me.
    ''' </summary>
    Dim strSQL As String
    ''' <summary>
    ''' True while OnLoad runs LoadScreen, so that OnChangeSelect ignores the selection changes
    ''' raised when the combo is bound.
    ''' </summary>
    Dim inLoad As Boolean
    ''' <summary>
    ''' True while code sets chkAll itself, so that OnClickAll does not copy that state onto every
    ''' row.
    ''' </summary>
    Dim inCheckall As Boolean
    ''' <summary>
    ''' The combo's data source, kept so that ReadUnitEngine can look up an alias when the procedure
    ''' returns no row for a unit type.
    ''' </summary>
    Dim dtUnitEngine As DataTable = Nothing

    '########################################################## INITIALIZATION ##########################################################
    Public Sub New()
        ' This call is required by the designer.

        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    '########################################################## FORM ROUTINES ##########################################################
    Private Sub LoadScreen()
        Try
            ' Each caption has a resolved placeholder swapped for GlobalState.PropertyUnitText;
            ' the same pattern follows for the heading and the label.
            Me.Text = Replace(Me.Text, ProcessMemoryHelper.ResolveName(27316), GlobalState.PropertyUnitText)
            Me.gbTop.ValuesPrimary.Heading = Replace(Me.gbTop.ValuesPrimary.Heading, ProcessMemoryHelper.ResolveName(27320), GlobalState.PropertyUnitText)
            Me.lblUnitTypeID.Text = Replace(Me.lblUnitTypeID.Text, ProcessMemoryHelper.ResolveName(27324), GlobalState.PropertyUnitText)

            ' Populate the cboUnitType combo
            strSQL = "ZaldetiaDeleteUnitTypes_sp"
            DataAccess.BindDataGridView(strSQL, Me.cboUnitType, False, False)
            ' Treats the combo's DataSource as a DataTable; dtUnitEngine is later searched row by
            ' row for aliases.
            dtUnitEngine = Me.cboUnitType.DataSource

            ' Load the rest
            LoadUnitEngineTable()
            ' Must run after LoadUnitEngineTable, because it ticks rows of the grid that call
            ' builds; SelectedValue is whichever item the binding left selected.
            ReadUnitEngine(Me.cboUnitType.SelectedValue)
        Catch ex As Exception
            ' The log source joins the form name, a resolved separator and the current method
            ' name.
            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(27332) & System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Shows the alias of unit type iID and ticks each grid row whose text matches a position
    ''' marked in the stored tag. When no record comes back, it clears every tick and takes the
    ''' alias from dtUnitEngine instead. inCheckall stays true throughout, so the chkAll changes
    ''' made here do not spread to the rows.
    ''' </summary>
    Private Sub ReadUnitEngine(ByVal iID As Integer)
        Dim dr As SqlClient.SqlDataReader = Nothing
        Dim blnCont As Boolean
        Dim iUnitType As Integer
        Dim strDefUnitTyp As String = ""
        Dim strClr As String = ""

        blnCont = False
        inCheckall = True

        strSQL = ""
        Try
            ' iID is appended to the procedure call as text, and the call runs as a plain text
            ' command.
            strSQL = "ZaldetiaSELECTUnitTypesDelete_sp " & iID & ""

            Dim cmd As New SqlClient.SqlCommand
            With cmd
                .Connection = GlobalState.DatabaseConnection
                .CommandText = strSQL
                .CommandType = CommandType.Text
                dr = .ExecuteReader
            End With

            Me.txtAlias.Text = ""
            If dr.HasRows Then
                dr.Read()
                ' Clears column 0 of every row before ticking, so ticks from the previously
                ' selected unit type do not remain.
                UiHelpers.SetColumnValues(Me.dgUnitEngine, 0, 0)

                strDefUnitTyp = dr(ProcessMemoryHelper.ResolveName(27344))
                Me.txtAlias.Text = dr(ProcessMemoryHelper.ResolveName(27348))

                ' Check the Unit Types it is associated with
                blnCont = True
                ' On each pass, InStr finds the first marker (1-based), the position is mapped to
                ' a row label, matching rows are ticked, and that position is overwritten, so the
                ' next InStr finds the following marker.
                Do While blnCont
                    iUnitType = 0
                    iUnitType = InStr(strDefUnitTyp, ProcessMemoryHelper.ResolveName(27352))

                    If iUnitType > 0 Then
                        ' Example: a marker at position 3 selects the label resolved for case 3,
                        ' and the row showing that text (compared case-insensitively) is ticked.
                        ' Positions 7 and 8 have no case, matching the rows LoadUnitEngineTable
                        ' creates.
                        Select Case iUnitType
                            Case 1
                                strClr = ProcessMemoryHelper.ResolveName(27356)
                            Case 2
                                strClr = ProcessMemoryHelper.ResolveName(27360)
                            Case 3
                                strClr = ProcessMemoryHelper.ResolveName(27364)
                            Case 4
                                strClr = ProcessMemoryHelper.ResolveName(27368)
                            Case 5
                                strClr = ProcessMemoryHelper.ResolveName(27372)
                            Case 6
                                strClr = ProcessMemoryHelper.ResolveName(27376)
                            Case 9
                                strClr = ProcessMemoryHelper.ResolveName(27380)
                            Case 10
                                strClr = ProcessMemoryHelper.ResolveName(27384)
                            Case 11
                                strClr = ProcessMemoryHelper.ResolveName(27388)
                            Case 12
                                strClr = ProcessMemoryHelper.ResolveName(27392)
                        End Select

                        For i = 0 To Me.dgUnitEngine.Rows.Count - 1
                            If UCase(Me.dgUnitEngine.Item(1, i).Value) = UCase(strClr) Then Me.dgUnitEngine.Item(0, i).Value = True
                        Next
                        ' Overwrites the character just handled so the same position is not found
                        ' again.
                        strDefUnitTyp = UiHelpers.ReplaceCharAt(strDefUnitTyp, iUnitType, ProcessMemoryHelper.ResolveName(27400))
                    End If

                    ' The loop ends once the resolved character is no longer found in the tag.
                    If InStr(strDefUnitTyp, ProcessMemoryHelper.ResolveName(27404)) <= 0 Then blnCont = False
                Loop

                ' Check to see if each of the boxes is checked
                For i = 0 To Me.dgUnitEngine.Rows.Count - 1
                    ' blnCont is False once the loop ends, so any unticked row sets it to True;
                    ' chkAll is checked only when every row is ticked, and also when the grid has
                    ' no rows.
                    If Me.dgUnitEngine.Item(0, i).Value = False Then blnCont = True
                Next

                If blnCont = False Then
                    Me.chkAll.Checked = True
                Else
                    Me.chkAll.Checked = False
                End If

            Else
                Me.chkAll.Checked = False
                UiHelpers.SetColumnValues(Me.dgUnitEngine, 0, 0)

                ' Fallback for a unit type with no stored record: clear the alias, then copy the
                ' alias from the first matching row of the combo's table.
                If Not IsNothing(dtUnitEngine) Then
                    For i = 0 To dtUnitEngine.Rows.Count - 1
                        If iID = dtUnitEngine.Rows(i)(ProcessMemoryHelper.ResolveName(27408)) Then
                            Me.txtAlias.Text = dtUnitEngine.Rows(i)("Alias")
                            Exit For
                        End If
                    Next
                End If
            End If

            inCheckall = False

        Catch exErr As Exception
            GlobalState.LogError(exErr.Source, exErr.Message, "")
        Finally
            ' Closes the reader so the shared connection is free for the next command.
            If dr IsNot Nothing Then dr.Close()
            ' Also reset here, so that an exception does not leave OnClickAll muted.
            inCheckall = False
        End Try
    End Sub
    ''' <summary>
    ''' Builds a one-column table with a row for each "1" character in AppSettings.ServerList and
    ''' binds it behind a checkbox column. Example: a ServerList of "101" gives rows for positions 1
    ''' and 3.
    ''' </summary>
    Private Sub LoadUnitEngineTable()
        Dim myRow As DataRow
        Dim dt As DataTable
        Try

            ' create datatable
            dt = New DataTable
            With dt
                .Columns.Add(ProcessMemoryHelper.ResolveName(27416))
            End With

            ' step through each character of the string to see if it is a 1
            For i = 1 To Len(AppSettings.ServerList)
                ' if it is a 1, show the information that it corresponds to
                If CDbl(Mid(AppSettings.ServerList, i, 1)) = 1 Then
                    ' Only positions 1–6 and 9–12 add rows, and a "1" at positions 7, 8 or beyond
                    ' 12 is skipped. A character that is not a number makes CDbl throw; the Catch
                    ' logs it and the grid is left unbuilt.
                    Select Case i
                        Case 1
                            myRow = dt.NewRow
                            myRow(0) = ProcessMemoryHelper.ResolveName(27420)
                            dt.Rows.Add(myRow)
                        Case 2
                            myRow = dt.NewRow
                            myRow(0) = ProcessMemoryHelper.ResolveName(27424)
                            dt.Rows.Add(myRow)
                        Case 3
                            myRow = dt.NewRow
                            myRow(0) = ProcessMemoryHelper.ResolveName(27428)
                            dt.Rows.Add(myRow)
                        Case 4
                            myRow = dt.NewRow
                            myRow(0) = ProcessMemoryHelper.ResolveName(27432)
                            dt.Rows.Add(myRow)
                        Case 5
                            myRow = dt.NewRow
                            myRow(0) = ProcessMemoryHelper.ResolveName(27436)
                            dt.Rows.Add(myRow)
                        Case 6
                            myRow = dt.NewRow
                            myRow(0) = ProcessMemoryHelper.ResolveName(27440)
                            dt.Rows.Add(myRow)
                        Case 9
                            myRow = dt.NewRow
                            myRow(0) = ProcessMemoryHelper.ResolveName(27444)
                            dt.Rows.Add(myRow)
                        Case 10
                            myRow = dt.NewRow
                            myRow(0) = ProcessMemoryHelper.ResolveName(27448)
                            dt.Rows.Add(myRow)
                        Case 11
                            myRow = dt.NewRow
                            myRow(0) = ProcessMemoryHelper.ResolveName(27452)
                            dt.Rows.Add(myRow)
                        Case 12
                            myRow = dt.NewRow
                            myRow(0) = ProcessMemoryHelper.ResolveName(27456)
                            dt.Rows.Add(myRow)
                    End Select
                End If
            Next

            ' now populate the datagrid with Available Unit Types
            With Me.dgUnitEngine
                ' The data source and columns are cleared first, so building the grid again does
                ' not add extra columns.
                .DataSource = Nothing
                .Columns.Clear()

                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeColumns = True
                .AllowUserToResizeRows = False
                .ColumnHeadersHeight = 24
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .BackgroundColor = Color.White
                .MultiSelect = False
                .GridStyles.StyleColumn = GridStyle.List

                ' next add a checkbox column
                .Columns.Insert(0, New KryptonDataGridViewCheckBoxColumn())
                ' The checkbox column is inserted before DataSource is set, so it stays at index 0
                ' and the bound text column becomes index 1.
                .Columns.Item(0).Width = 20

                ' set the datasource
                .DataSource = dt

                ' unfortunately, the first column needs to be handled differently
                .Columns(0).Resizable = DataGridViewTriState.False
                ' Column 1 takes the width remaining beside the checkbox column.
                .Columns(1).Width = UiHelpers.GetRemainingWidth(Me.dgUnitEngine, 1, 8, False)
                .Columns(1).HeaderText = ProcessMemoryHelper.ResolveName(27460)
                .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
            End With

            ' set all of the columns to read-only
            For Each dgvRowCol As DataGridViewColumn In Me.dgUnitEngine.Columns
                ' Column 0 stays editable so rows can be ticked; all other columns are read-only.
                If Not dgvRowCol.Index = 0 Then
                    dgvRowCol.ReadOnly = True
                End If
            Next

            ' add the row count
            Me.gbBottom.ValuesSecondary.Heading = Me.dgUnitEngine.RowCount & ResourceHelper.GetLocalizedString(522, ProcessMemoryHelper.ResolveName(27464))
            ' Places chkAll over the header of the checkbox column, halfway down the header height
            ' and raised by 5 pixels.
            Me.chkAll.Top = (Me.dgUnitEngine.Location.Y) + (Me.dgUnitEngine.ColumnHeadersHeight / 2) - 5
            Me.chkAll.Left = Me.dgUnitEngine.Location.X + 3
            Me.chkAll.Checked = False
            ' Select-all is disabled when ServerList produced no rows.
            Me.chkAll.Enabled = Me.dgUnitEngine.Rows.Count <> 0

        Catch exErr As Exception
            GlobalState.LogError(exErr.Source, exErr.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Runs the resolved command text with iRSID and strTag as parameters. It returns True on
    ''' success, or logs the error and returns False; neither ByRef argument is changed.
    ''' </summary>
    Private Function ExecuteSQL(ByRef iRSID As Integer, ByRef strTag As String) As Boolean
        Try

            cmd = New SqlClient.SqlCommand
            strSQL = ProcessMemoryHelper.ResolveName(27468)
            With cmd
                .Parameters.Clear()
                .CommandText = strSQL
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(27472), iRSID)
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(27476), strTag)
                .ExecuteNonQuery()
            End With

            ExecuteSQL = True
        Catch exErr As Exception
            GlobalState.LogError(exErr.Source, exErr.Message, "")
            ExecuteSQL = False
        End Try
    End Function

    '########################################################## EVENT HANDLERS ##########################################################
    Private Sub OnLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Takes its icon from FloorPlanForm; on displays above 96 DPI, the top header padding
            ' is reduced.
            Me.Icon = My.Forms.FloorPlanForm.Icon
            Me.AllowFormChrome = GlobalState.IsInitialized
            If ELTETIX.Libraries.Common.GetDPI(Me) > 96 Then Me.gbTop.StateCommon.HeaderPrimary.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)

            Me.Cursor = Cursors.WaitCursor
            ' Set before LoadScreen so that binding the combo does not trigger ReadUnitEngine
            ' through OnChangeSelect.
            inLoad = True

            LoadScreen()

            inLoad = False

        Catch exErr As Exception
            GlobalState.LogError(exErr.Source, exErr.Message, "")
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub
    Private Sub OnClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Copies chkAll's state to column 0 of every row, unless the change came from code that set
    ''' inCheckall.
    ''' </summary>
    Private Sub OnClickAll(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Try
            If inCheckall Then Exit Sub
            UiHelpers.SetColumnValues(Me.dgUnitEngine, Me.chkAll.CheckState, 0)
        Catch exErr As Exception
            GlobalState.LogError(exErr.Source, exErr.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Keeps chkAll in step when a checkbox cell is clicked. inCheckall is held around the change
    ''' so the row ticks are not overwritten.
    ''' </summary>
    Private Sub OnCellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgUnitEngine.CellClick
        Try
            ' if the rowindex is -1 we clicked a column header and we want to do nothing
            If e.RowIndex = -1 Then Exit Sub

            Select Case e.ColumnIndex
                Case 0
                    inCheckall = True
                    ' The code reads EditedFormattedValue as the state before this click: a ticked
                    ' cell is being cleared, so select-all goes off. Otherwise, the click adds one
                    ' tick; with 4 rows and 3 already ticked, 3 + 1 >= 4 turns select-all on.
                    If Me.dgUnitEngine.Item(0, e.RowIndex).EditedFormattedValue = True Then
                        Me.chkAll.Checked = False
                    ElseIf UiHelpers.CountCheckedRows(Me.dgUnitEngine) + 1 >= Me.dgUnitEngine.Rows.Count Then
                        Me.chkAll.Checked = True
                    Else
                        Me.chkAll.Checked = False
                    End If
                    inCheckall = False
            End Select
        Catch exErr As Exception
            GlobalState.LogError(exErr.Source, exErr.Message, "")
        End Try
    End Sub
    Private Sub OnClickSave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Permissions are reset with Nothing on both paths, whether or not the save is allowed.
        If Not AppAccessors.MoreForms.GetPermissions().HasPermission(ProcessMemoryHelper.ResolveName(27480)) Then
            AppAccessors.MoreForms.SetPermissions(Nothing)
            Exit Sub
        End If

        AppAccessors.MoreForms.SetPermissions(Nothing)

        Dim success As Boolean = False
        Dim iRSID As Integer
        ' Starts from a resolved template; each ticked row writes a marker at the position tied to
        ' its label.
        Dim strTag As String = ProcessMemoryHelper.ResolveName(27484)
        Dim strItem As String = ""

        Try
            iRSID = Me.cboUnitType.SelectedValue

            For i = 0 To Me.dgUnitEngine.RowCount - 1
                ' Row text maps back to the same tag positions ReadUnitEngine reads: 1–6 and 9–12.
                If Me.dgUnitEngine.Item(0, i).Value = True Then strItem = Me.dgUnitEngine.Item(1, i).Value
                Select Case UCase(strItem)
                    Case ProcessMemoryHelper.ResolveName(27488)
                        strTag = UiHelpers.ReplaceCharAt(strTag, 1, ProcessMemoryHelper.ResolveName(27492))
                    Case ProcessMemoryHelper.ResolveName(27496)
                        strTag = UiHelpers.ReplaceCharAt(strTag, 2, ProcessMemoryHelper.ResolveName(27500))
                    Case ProcessMemoryHelper.ResolveName(27504)
                        strTag = UiHelpers.ReplaceCharAt(strTag, 3, ProcessMemoryHelper.ResolveName(27508))
                    Case ProcessMemoryHelper.ResolveName(27512)
                        strTag = UiHelpers.ReplaceCharAt(strTag, 4, ProcessMemoryHelper.ResolveName(27516))
                    Case ProcessMemoryHelper.ResolveName(27520)
                        strTag = UiHelpers.ReplaceCharAt(strTag, 5, ProcessMemoryHelper.ResolveName(27524))
                    Case ProcessMemoryHelper.ResolveName(27528)
                        strTag = UiHelpers.ReplaceCharAt(strTag, 6, ProcessMemoryHelper.ResolveName(27532))
                    Case ProcessMemoryHelper.ResolveName(27536)
                        strTag = UiHelpers.ReplaceCharAt(strTag, 9, ProcessMemoryHelper.ResolveName(27540))
                    Case ProcessMemoryHelper.ResolveName(27544)
                        strTag = UiHelpers.ReplaceCharAt(strTag, 10, ProcessMemoryHelper.ResolveName(27548))
                    Case ProcessMemoryHelper.ResolveName(27552)
                        strTag = UiHelpers.ReplaceCharAt(strTag, 11, ProcessMemoryHelper.ResolveName(27556))
                    Case ProcessMemoryHelper.ResolveName(27560)
                        strTag = UiHelpers.ReplaceCharAt(strTag, 12, ProcessMemoryHelper.ResolveName(27564))
                End Select
            Next

            ' If the first save fails, a second resolved tag is tried. The log is written only if
            ' one of the two succeeds, and it records the tag that was stored.
            success = ExecuteSQL(iRSID, strTag)

            If Not success Then
                strTag = ProcessMemoryHelper.ResolveName(27568)
                success = ExecuteSQL(iRSID, strTag)
            End If
            If success Then doSaveLog(iRSID, strTag)

            If success Then
                zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(27572), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Reloads the shared unit data after a successful save.
                GlobalState.LoadUnitDataTable()
            End If

        Catch exErr As Exception
            GlobalState.LogError(exErr.Source, exErr.Message, "")
        End Try
    End Sub
    Private Sub OnChangeSelect(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboUnitType.SelectedIndexChanged
        Try
            ' Ignores selection changes raised while the form is still loading.
            If inLoad Then Exit Sub
            ReadUnitEngine(Me.cboUnitType.SelectedValue)
        Catch exErr As Exception
            GlobalState.LogError(exErr.Source, exErr.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds a command by adding a fragment and a number (2, 3 or 4) for each group of tag
    ''' characters that match. Substring is zero-based, so index 5 is the sixth character. strTag
    ''' needs at least 12 characters; otherwise Substring throws, and the Catch returns False.
    ''' </summary>
    Private Function doSaveLog(ByRef iRSID As Integer, ByVal strTag As String) As Boolean
        Dim param As SqlClient.SqlCommand = Nothing
        Dim strSQL As String = ""
        Try
            strSQL = ProcessMemoryHelper.ResolveName(27576)

            If strTag.Substring(0, 1) = ProcessMemoryHelper.ResolveName(27580) Then
                strSQL = strSQL & ProcessMemoryHelper.ResolveName(27584) & 2
            End If

            ' The fragment ending in 3 is added when the character at index 5 or at index 1
            ' matches.
            If strTag.Substring(5, 1) = ProcessMemoryHelper.ResolveName(27588) Or strTag.Substring(1, 1) = ProcessMemoryHelper.ResolveName(27592) Then
                strSQL = strSQL & ProcessMemoryHelper.ResolveName(27596) & 3
            End If

            ' The fragment ending in 4 is added when any of indexes 8, 2, 3 or 11 matches.
            If strTag.Substring(8, 1) = ProcessMemoryHelper.ResolveName(27600) Or strTag.Substring(2, 1) = ProcessMemoryHelper.ResolveName(27604) Or _
                strTag.Substring(3, 1) = ProcessMemoryHelper.ResolveName(27608) Or strTag.Substring(11, 1) = ProcessMemoryHelper.ResolveName(27612) Then
                strSQL = strSQL & ProcessMemoryHelper.ResolveName(27616) & 4
            End If

            ' Wraps the assembled fragments in resolved text before and after, and stores the
            ' result in the form-level strSQL.
            Me.strSQL = ProcessMemoryHelper.ResolveName(27620) + strSQL + ProcessMemoryHelper.ResolveName(27624)

            'Create a command
            param = New SqlClient.SqlCommand
            With param
                .Parameters.Clear()
                .CommandText = Me.strSQL
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(27628), iRSID)
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(27632), 4)
                ' The third parameter is GlobalState.StartDate, formatted through RegionalFormats.
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(27636), RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False))
                .ExecuteNonQuery()
            End With

            doSaveLog = True

        Catch exErr As Exception
            GlobalState.LogError(exErr.Source, exErr.Message, "")
            doSaveLog = False
        End Try
    End Function


End Class
