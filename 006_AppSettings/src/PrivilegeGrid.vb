' Fills a Krypton data grid with a grouped, checkbox-per-row list of privileges, areas or
' active/inactive requests, and reads or writes related privilege settings in the database.
' PopulateGrid chooses one of three loaders from the ShowModules and ShowReports flags, and each
' loader fills its own DataTable from a stored procedure. PopulateGrid then rebuilds the grid from
' that table: a bold header row for each new group id, then an indented row with a checkbox for
' each source row. Some privilege ids get a second option in columns 6 and 7. Set the flags before
' calling PopulateGrid, because they are read only at fill time.
Imports ComponentFactory.Krypton.Toolkit
Imports ELTETIX.Libraries.Enumerations

Public Class PrivilegeGrid
    ''' <summary>
    ''' Each of the three tables is read by PopulateGrid with the same layout: Item(0) is the row
    ''' id, Item(1) the group id, Item(2) the row text and Item(3) the group heading text.
    ''' </summary>
    Private dttpermissions As DataTable
    Private dttarea As DataTable
    ''' <summary>
    ''' Selects the data source in PopulateGrid. When both this and bolactiveinactive are True, the
    ''' areas list wins.
    ''' </summary>
    Private bolarea As Boolean = False
    Private bolactiveinactive As Boolean = False
    Private dttrequests As DataTable
    ''' <summary>
    ''' Captured from gAppPath when the instance is created, and used only as the prefix of
    ''' fRequests' error log entries.
    ''' </summary>
    Private app As String = gAppPath
    Private Const c_privsearch As Integer = 0
    Private Const c_priv As Integer = 1
    Private Const c_privdesc As Integer = 2
    Private Const c_areaid As Integer = 3
    Private Const c_areadesc As Integer = 4
    Private Const c_area As Integer = 5
    Private Const c_txt1 As Integer = 6
    Private Const c_txt2 As Integer = 7
    Private _intPriv As Integer = 8

    ''' <summary>
    ''' When True, PopulateGrid loads and shows the areas list instead of privileges. It takes
    ''' precedence over ShowReports.
    ''' </summary>
    Public Property ShowModules() As Boolean
        Get
            Return bolarea
        End Get
        Set(ByVal value As Boolean)
            bolarea = value
        End Set
    End Property

    ''' <summary>
    ''' When True and ShowModules is False, PopulateGrid loads and shows the active/inactive
    ''' requests list.
    ''' </summary>
    Public Property ShowReports() As Boolean
        Get
            Return bolactiveinactive
        End Get
        Set(ByVal value As Boolean)
            bolactiveinactive = value
        End Set
    End Property

    ''' <summary>
    ''' Clears and rebuilds all columns and rows of cntrl, so calling it again replaces the content
    ''' instead of appending to it. The hidden columns 0 to 2 carry the row id, a companion id and
    ''' the group id, which code that reads the grid can use; columns 3 to 7 hold what the user
    ''' sees.
    ''' </summary>
    Public Sub PopulateGrid(ByRef cntrl As KryptonDataGridView)
        Dim r As Integer = 0, n As Integer = 0
        ' The blank bitmap fills the image cell of group header rows. It is created before the
        ' Try, so if the embedded resource is missing, the Bitmap constructor throws straight to
        ' the caller without being logged.
        Dim k As New System.Drawing.Bitmap(Me.GetType().Assembly.GetManifestResourceStream("screenimages.empty.bmp"))
        Dim bmp As System.Drawing.Bitmap = k
        Dim cmbstatus As KryptonDataGridViewCheckBoxCell
        Dim imgcell As DataGridViewImageCell

        Try

            'get privileges
            If bolarea Then
                QueryArea()
            ElseIf bolactiveinactive Then
                fRequests()
            Else
                QueryPrivileges()
            End If

            Dim k1 As KryptonDataGridView = cntrl
            With k1
                .Columns.Clear()
                .Rows.Clear()

                'data grid view properties
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .AllowUserToResizeColumns = False
                .AllowUserToResizeRows = False
                .MultiSelect = False

                'some colors
                .BackgroundColor = Color.White
                .ColumnHeadersHeight = 24
                .ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing

                'Add columns and assign values
                .Columns.Add("priv", My.Resources.strPrivilege)
                .Columns.Add("desc", My.Resources.strDescription)
                .Columns.Add("check", My.Resources.strCheck)
                .Columns.Add("imgcol", "")
                .Columns.Add("group", My.Resources.strPrivilegeGroupHeaders)
                .Columns.Add("active", My.Resources.strActive)
                .Columns.Add("modified", My.Resources.strModified)
                .Columns.Add("modified", My.Resources.strModified)

                ' Columns 0 to 2 stay hidden but keep their values, so code that reads the grid
                ' can find the ids behind each visible row.
                .Columns(0).Visible = False
                .Columns(1).Visible = False
                .Columns(2).Visible = False

                With .Columns(4)
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .ReadOnly = True
                End With

                With .Columns(5)
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                End With

                With .Columns(6)
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(7)
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                End With

                With .Columns(3)
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .ReadOnly = True
                End With

                ' rr remembers the last group id seen, and i is the next grid row index. i runs
                ' ahead of r because header rows are inserted, and in the privileges branch it can
                ' fall behind because some source rows are skipped.
                Dim rr As Integer = 0
                Dim i As Integer = 0
                Dim strPH As String
                If bolarea Then
                    strPH = ""
                    For r = 0 To dttarea.Rows.Count - 1 Step 1
                        ' A header row is inserted whenever the group id differs from the previous
                        ' one. Example: source group ids 1, 1, 2 give the grid rows header 1,
                        ' detail, detail, header 2, detail, and i ends at 5. Because rr starts at
                        ' 0, a first row whose group id is 0 gets no header.
                        If rr <> dttarea.Rows(r).Item(1) Then
                            .Rows.Add()
                            .Rows(i).Cells(2).Value = dttarea.Rows(r).Item(1)
                            imgcell = New DataGridViewImageCell()
                            .Rows(i).Cells(3) = imgcell
                            .Rows(i).Cells(3).Value = bmp
                            .Rows(i).Cells(3).Style.SelectionBackColor = Color.White
                            .Rows(i).Cells(4).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .Rows(i).Cells(4).Style.Font = New System.Drawing.Font(cntrl.Font, FontStyle.Bold)
                            .Rows(i).Cells(4).Value = dttarea.Rows(r).Item(3)
                            cmbstatus = New KryptonDataGridViewCheckBoxCell
                            cmbstatus.Value = False
                            .Rows(i).Cells(5).ReadOnly = True
                            .Rows(i).Cells(6).ReadOnly = True
                            .Rows(i).Cells(7).ReadOnly = True
                            ' Header rows lock every interactive cell, so only detail rows can be
                            ' ticked.
                            .Rows(i).Cells(3).ReadOnly = True
                            i = i + 1
                        End If

                        'place privilege header
                        strPH = Replace(CStr(dttarea.Rows(r).Item(2)), "& ", GlobalState.PropertyUnitText)
                        ' The order matters. "& " is replaced first, so only the "&" characters
                        ' not followed by a space become GuestDataText. Example: "Edit & view &"
                        ' becomes "Edit " + PropertyUnitText + "view " + GuestDataText.
                        strPH = Replace(strPH, "&", GlobalState.GuestDataText)
                        strPH = Replace(strPH, "< 1 ", GlobalState.UnitTypeText)
                        .Rows.Add()
                        .Rows(i).Cells(0).Value = dttarea.Rows(r).Item(0)
                        .Rows(i).Cells(2).Value = dttarea.Rows(r).Item(1)
                        .Rows(i).Cells(4).Style.Font = New System.Drawing.Font(cntrl.Font.FontFamily, 9, FontStyle.Regular)
                        ' The 9pt regular font and the ten leading spaces set detail rows apart
                        ' from the bold group header above them.
                        .Rows(i).Cells(4).Value = Space(10) + strPH
                        cmbstatus = New KryptonDataGridViewCheckBoxCell
                        cmbstatus.Value = False
                        ' The checkbox cell replaces the default text cell and starts unchecked.
                        ' It is left editable, unlike column 5 on header rows.
                        .Rows(i).Cells(5) = cmbstatus
                        .Rows(i).Cells(1).Value = ""
                        .Rows(i).Cells(6).Value = ""
                        .Rows(i).Cells(7).Value = ""
                        .Rows(i).Cells(6).ReadOnly = True
                        .Rows(i).Cells(7).ReadOnly = True

                        i = i + 1
                        ' rr only needs updating when another row follows. On the last row the
                        ' loop ends anyway.
                        If dttarea.Rows.Count - 1 > r Then
                            rr = dttarea.Rows(r).Item(1)
                        End If
                    Next
                ElseIf bolactiveinactive Then
                    strPH = ""

                    ' Mirrors the areas branch, except that the first text substitution looks for
                    ' "request &" instead of "& ".
                    For r = 0 To dttrequests.Rows.Count - 1 Step 1
                        If rr <> dttrequests.Rows(r).Item(1) Then
                            .Rows.Add()
                            .Rows(i).Cells(2).Value = dttrequests.Rows(r).Item(1)
                            imgcell = New DataGridViewImageCell()
                            .Rows(i).Cells(3) = imgcell
                            .Rows(i).Cells(3).Value = bmp
                            .Rows(i).Cells(3).Style.SelectionBackColor = Color.White
                            .Rows(i).Cells(4).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .Rows(i).Cells(4).Style.Font = New System.Drawing.Font(cntrl.Font, FontStyle.Bold)
                            .Rows(i).Cells(4).Value = dttrequests.Rows(r).Item(3)
                            cmbstatus = New KryptonDataGridViewCheckBoxCell
                            cmbstatus.Value = False
                            .Rows(i).Cells(5).ReadOnly = True
                            .Rows(i).Cells(6).ReadOnly = True
                            .Rows(i).Cells(7).ReadOnly = True
                            .Rows(i).Cells(3).ReadOnly = True
                            i = i + 1
                        End If

                        'place privilege header
                        strPH = Replace(CStr(dttrequests.Rows(r).Item(2)), "request &", GlobalState.PropertyUnitText)
                        strPH = Replace(strPH, "&", GlobalState.GuestDataText)
                        strPH = Replace(strPH, "< 1 ", GlobalState.UnitTypeText)
                        .Rows.Add()
                        .Rows(i).Cells(0).Value = dttrequests.Rows(r).Item(0)
                        .Rows(i).Cells(2).Value = dttrequests.Rows(r).Item(1)
                        .Rows(i).Cells(4).Style.Font = New System.Drawing.Font(cntrl.Font.FontFamily, 9, FontStyle.Regular)
                        .Rows(i).Cells(4).Value = Space(10) + strPH
                        cmbstatus = New KryptonDataGridViewCheckBoxCell
                        cmbstatus.Value = False
                        .Rows(i).Cells(5) = cmbstatus
                        .Rows(i).Cells(1).Value = ""
                        .Rows(i).Cells(6).Value = ""
                        .Rows(i).Cells(7).Value = ""
                        .Rows(i).Cells(6).ReadOnly = True
                        .Rows(i).Cells(7).ReadOnly = True

                        i = i + 1
                        If dttrequests.Rows.Count - 1 > r Then
                            rr = dttrequests.Rows(r).Item(1)
                        End If
                    Next
                Else

                    ' Unlike the other two branches, privilege rows with the ids excluded by the
                    ' condition below get no detail row. Their group header is still added when
                    ' their group id changes.
                    For r = 0 To dttpermissions.Rows.Count - 1 Step 1
                        If rr <> dttpermissions.Rows(r).Item(1) Then
                            .Rows.Add()
                            .Rows(i).Cells(2).Value = dttpermissions.Rows(r).Item(1)
                            imgcell = New DataGridViewImageCell()
                            .Rows(i).Cells(3) = imgcell
                            .Rows(i).Cells(3).Value = bmp
                            .Rows(i).Cells(3).Style.SelectionBackColor = Color.White
                            .Rows(i).Cells(4).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .Rows(i).Cells(4).Style.Font = New System.Drawing.Font(cntrl.Font, FontStyle.Bold)
                            .Rows(i).Cells(4).Value = dttpermissions.Rows(r).Item(3)
                            .Rows(i).Cells(5).ReadOnly = True
                            .Rows(i).Cells(6).ReadOnly = True
                            .Rows(i).Cells(7).ReadOnly = True
                            .Rows(i).Cells(3).ReadOnly = True
                            i = i + 1
                        End If

                        'place privilege header
                        If dttpermissions.Rows(r).Item(0) <> CType(24, gEnumPrivileges) And dttpermissions.Rows(r).Item(0) <> CType(26, gEnumPrivileges) And dttpermissions.Rows(r).Item(0) <> CType(28, gEnumPrivileges) And dttpermissions.Rows(r).Item(0) <> CType(30, gEnumPrivileges) And _
                            dttpermissions.Rows(r).Item(0) <> CType(32, gEnumPrivileges) And dttpermissions.Rows(r).Item(0) <> CType(34, gEnumPrivileges) And dttpermissions.Rows(r).Item(0) <> CType(41, gEnumPrivileges) And dttpermissions.Rows(r).Item(0) <> CType(62, gEnumPrivileges) And dttpermissions.Rows(r).Item(0) <> CType(75, gEnumPrivileges) Then
                            ' Rows for ids 24, 26, 28, 30, 32, 34, 41, 62 and 75 are not listed on
                            ' their own. Those ids appear instead in column 1 of another row: 24
                            ' to 34 as id + 1 of 23 to 33, 62 from 20, 41 from 22 and 75 from 43.
                            .Rows.Add()
                            .Rows(i).Cells(0).Value = dttpermissions.Rows(r).Item(0)
                            .Rows(i).Cells(2).Value = dttpermissions.Rows(r).Item(1)
                            .Rows(i).Cells(4).Style.Font = New System.Drawing.Font(cntrl.Font.FontFamily, 9, FontStyle.Regular)

                            ' Id 14 swaps "& " and id 20 swaps ". " for the localized texts. All
                            ' others swap " & " including its spaces, compared case-insensitively.
                            ' Example: "Add & edit" becomes "Add" + PropertyUnitText + "edit".
                            If dttpermissions.Rows(r).Item(0) = 14 Then
                                .Rows(i).Cells(4).Value = Space(10) + Replace(CStr(dttpermissions.Rows(r).Item(2)), "& ", GlobalState.PropertyUnitText)
                            ElseIf dttpermissions.Rows(r).Item(0) = 20 Then
                                .Rows(i).Cells(4).Value = Space(10) + Replace(CStr(dttpermissions.Rows(r).Item(2)), ". ", GlobalState.UnitTypeText)
                            Else
                                .Rows(i).Cells(4).Value = Space(10) + Replace(CStr(dttpermissions.Rows(r).Item(2)), " & ", GlobalState.PropertyUnitText, , , CompareMethod.Text)
                            End If
                            cmbstatus = New KryptonDataGridViewCheckBoxCell
                            cmbstatus.Value = False
                            .Rows(i).Cells(5) = cmbstatus

                            ' These ids carry a second option: a "Max. % Allowed" label in column
                            ' 6, a read-only checkbox in column 7, and the companion id in column
                            ' 1.
                            If dttpermissions.Rows(r).Item(0) = CType(23, gEnumPrivileges) Or dttpermissions.Rows(r).Item(0) = CType(25, gEnumPrivileges) Or dttpermissions.Rows(r).Item(0) = CType(27, gEnumPrivileges) Or _
                                dttpermissions.Rows(r).Item(0) = CType(29, gEnumPrivileges) Or dttpermissions.Rows(r).Item(0) = CType(31, gEnumPrivileges) Or dttpermissions.Rows(r).Item(0) = CType(33, gEnumPrivileges) Or dttpermissions.Rows(r).Item(0) = CType(20, gEnumPrivileges) Then
                                cmbstatus = New KryptonDataGridViewCheckBoxCell
                                cmbstatus.Value = False
                                .Rows(i).Cells(6).Style.Font = New System.Drawing.Font(cntrl.Font.FontFamily, 9, FontStyle.Regular)
                                .Rows(i).Cells(6).Value = ResourceHelper.GetLocalizedString(443, "Max. % Allowed")
                                .Rows(i).Cells(6).ReadOnly = True
                                .Rows(i).Cells(7) = cmbstatus
                                .Rows(i).Cells(7).ReadOnly = True
                                If dttpermissions.Rows(r).Item(0) = CType(20, gEnumPrivileges) Then
                                    .Rows(i).Cells(1).Value = 62
                                Else
                                    ' Example: privilege 23 stores 24 and privilege 33 stores 34.
                                    ' Privilege 20 is handled by the branch above and stores 62.
                                    .Rows(i).Cells(1).Value = dttpermissions.Rows(r).Item(0) + 1
                                End If
                            Else
                                ' Rows without a second option get empty strings in columns 1, 6
                                ' and 7, so every detail row has a value there.
                                .Rows(i).Cells(1).Value = ""
                                .Rows(i).Cells(6).Value = ""
                                .Rows(i).Cells(7).Value = ""
                                .Rows(i).Cells(6).ReadOnly = True
                                .Rows(i).Cells(7).ReadOnly = True
                            End If

                            ' 22's companion, 41, is shown as a link rather than a checkbox.
                            ' ApproveRatesRow receives this row's grid index i, so it matches the row
                            ' only until the grid is refilled or its rows change.
                            If dttpermissions.Rows(r).Item(0) = CType(22, gEnumPrivileges) Then
                                Dim linkcell As DataGridViewLinkCell = New DataGridViewLinkCell()
                                .Rows(i).Cells(6) = linkcell
                                .Rows(i).Cells(6).Style.Font = New System.Drawing.Font(cntrl.Font.FontFamily, 9, FontStyle.Regular)
                                .Rows(i).Cells(6).Value = ResourceHelper.GetLocalizedString(444, "Approve Rates")
                                ' Privilege 22 is not in the second-option list, so column 1 was
                                ' set to "" above. Here it is overwritten with 41, and column 6
                                ' becomes a link cell instead of a label.
                                .Rows(i).Cells(1).Value = CType(41, gEnumPrivileges)
                                GlobalState.ApproveRatesRow = i
                            End If
                            ' Privilege 43 gets a second option with companion id 75. It
                            ' overwrites the blanks set above with an unlocalized label and a
                            ' read-only checkbox in column 7.
                            If dttpermissions.Rows(r).Item(0) = CType(43, gEnumPrivileges) Then
                                cmbstatus = New KryptonDataGridViewCheckBoxCell
                                cmbstatus.Value = False
                                .Rows(i).Cells(6).Style.Font = New System.Drawing.Font(cntrl.Font.FontFamily, 9, FontStyle.Regular)
                                .Rows(i).Cells(6).Value = "Change Approval Status"
                                .Rows(i).Cells(1).Value = 75
                                .Rows(i).Cells(6).ReadOnly = True
                                .Rows(i).Cells(7) = cmbstatus
                                .Rows(i).Cells(7).ReadOnly = True
                            End If

                            i = i + 1
                        End If
                        ' This runs even when the detail row was skipped, so a skipped row still
                        ' moves rr to its group id.
                        If dttpermissions.Rows.Count - 1 > r Then
                            rr = dttpermissions.Rows(r).Item(1)
                        End If
                    Next
                End If
                ' Widths are set after the rows are filled. The hidden columns 0 to 2 keep their
                ' default widths.
                .Columns(3).Width = 35
                .Columns(4).Width = 250
                .Columns(5).Width = 75
                .Columns(6).Width = 150
                .Columns(7).Width = UiHelpers.GetRemainingWidth(cntrl, 7, 11, False)

            End With

        Catch ex As SqlClient.SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Runs the stored procedure uspInsertDefaultPrivileges with intworkflow appended as its only
    ''' argument. No result is read, and any error comes from DataAccess.ExecuteNonQuery unchanged.
    ''' </summary>
    Public Sub ShowCodeMessage(ByVal intworkflow As Integer)
        Dim strSQl As String = ""
        strSQl = "EXECUTE [uspInsertDefaultPrivileges] " & intworkflow & ""
        DataAccess.ExecuteNonQuery(strSQl)
    End Sub

    ''' <summary>
    ''' Loads the privileges list into a new DataTable on every call. SqlDataAdapter.Fill opens the
    ''' shared connection if it is closed and restores its state afterwards. On failure the error is
    ''' logged, and dttpermissions may be left empty or partly filled.
    ''' </summary>
    Private Sub QueryPrivileges()
        Dim aapdpr As SqlClient.SqlDataAdapter
        Dim strQuery As String = "EXECUTE [uspGetPrivileges] "

        Try

            aapdpr = New SqlClient.SqlDataAdapter(strQuery, GlobalState.DatabaseConnection)
            dttpermissions = New DataTable()
            aapdpr.Fill(dttpermissions)
        Catch ex As SqlClient.SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as QueryPrivileges, using the areas procedure and dttarea.
    ''' </summary>
    Private Sub QueryArea()
        Dim aapdpr As SqlClient.SqlDataAdapter
        Dim strQuery As String = ""
        Try

            strQuery = "EXECUTE [uspGetAreas] "

            aapdpr = New SqlClient.SqlDataAdapter(strQuery, GlobalState.DatabaseConnection)
            dttarea = New DataTable()
            aapdpr.Fill(dttarea)
        Catch ex As SqlClient.SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Reads the status flag and the percentage stored for one privilege id in tblMaxUndLim, and
    ''' uses only the first row returned. A null Status becomes 0, so blnstatus is set to False.
    ''' With no matching row, or after a logged error, blnstatus keeps its incoming value and 0 is
    ''' returned. ExecuteReader needs GlobalState.DatabaseConnection to be open already.
    ''' </summary>
    Public Function ReadValueAndFlag(ByVal intpriv As Integer, ByRef blnstatus As Boolean) As Double
        Dim strSQL As String = ""
        Dim comCheckDup As New SqlClient.SqlCommand
        Dim rs As SqlClient.SqlDataReader = Nothing
        Dim pct As Double

        Try

            ' intpriv is an Integer, so only its digits end up in the SQL text.
            strSQL = "SELECT ISNULL(Status, 0 )Status,[Percent] FROM tblMaxUndLim WHERE PrivilegeID = " & intpriv
            With comCheckDup
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Connection = GlobalState.DatabaseConnection
                rs = .ExecuteReader
            End With

            If rs.HasRows Then

                rs.Read()
                blnstatus = rs("Status")
                ' Val turns the Percent value into a Double from its leading numeric text.
                pct = Val(rs("Percent"))
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        Finally
            ' The reader is closed before the command is disposed, which frees the shared
            ' connection for the next command. rs stays Nothing if ExecuteReader failed.
            If Not rs Is Nothing Then
                rs.Close()

            End If
            comCheckDup.Dispose()
        End Try
        Return pct
    End Function

    ''' <summary>
    ''' Loads the active/inactive requests into a new dttrequests, using the same pattern as the
    ''' other loaders.
    ''' </summary>
    Private Sub fRequests()
        Dim dapprob As SqlClient.SqlDataAdapter
        Dim strQuery As String = ""

        Try

            strQuery = "EXECUTE [uspGetActiveInactiveRequests] "

            dapprob = New SqlClient.SqlDataAdapter(strQuery, GlobalState.DatabaseConnection)
            dttrequests = New DataTable()
            dapprob.Fill(dttrequests)
        Catch ex As SqlClient.SqlException
            ' Unlike the other loaders, errors here are logged under the application path prefix
            ' instead of the exception source.
            GlobalState.LogError(Me.app & ": Error:", ex.Message, "")
        Catch ex As Exception
            GlobalState.LogError(app & ": Error:", ex.Message, "")
        End Try
    End Sub

End Class
