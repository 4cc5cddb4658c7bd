' Runs a form where units are allocated to the groups of a selected group record, with up to 15
' group panels per group. Load creates the shared GridDataSync and lookup dictionaries, then
' Create_Dynamic_Tab_Page fills the combos and both unit lists, builds the panels, loads the saved
' plan and lays the panels out. A drag starts in a MouseDown handler, which puts the dragged ids
' in the drag text as two parts around a separator: all-unit ids first, non-rental ids second. The
' matching unit info strings go into dragUnitInfo in the same order. A drop handler adds rows to
' the target grid and calls Cleargroup to remove them from the source, which it finds through
' dragSourceIndex and dragSourceList. Any edit disables the group combo and enables Save until the
' plan is saved or reloaded.
Imports ComponentFactory.Krypton.Toolkit

Public Class AllocationForm
    ''' <summary>
    ''' Prefix joined to a per-method suffix in every AppState.HandleError call, so each error
    ''' report names this form and the failing routine.
    ''' </summary>
    Private moduleName As String = Resources2.StringTable.GetString2(165104)
    ''' <summary>
    ''' Created in Load before anything else uses it; loads the panels from the database, saves
    ''' them, and spreads list rows across panels for the auto button.
    ''' </summary>
    Private gridSync As GridDataSync
    ''' <summary>
    ''' Held False during load and during programmatic text changes so the TextChanged,
    ''' SelectedIndexChanged and name KeyPress handlers return early instead of treating the change
    ''' as a user edit.
    ''' </summary>
    Private isLoaded As Boolean
    Private reloadGroup As String
    Private buildingFloorChanged As Boolean
    Private maxMembers As Integer = 15                  'maximum number of group panels
    ''' <summary>
    ''' The three arrays are declared with upper bound maxMembers, so each has 16 slots (0 to 15);
    ''' the code uses only slots 1 to 15, and slot 0 stays Nothing.
    ''' </summary>
    Private memberPanels As MemberUnitListControl() = New MemberUnitListControl(maxMembers) {}
    Private seatNameBoxes As KryptonTextBox() = New KryptonTextBox(maxMembers) {}      'dynamic group name
    Private seatGrids As KryptonDataGridView() = New KryptonDataGridView(maxMembers) {} 'dynamic datagridview of group members
    ''' <summary>
    ''' Number of panels currently laid out; set from the database by Load_Seat_Plan and from the
    ''' text box by Save_Seat_Plan_Temp, and compared with the text box to detect shrinking or
    ''' growing.
    ''' </summary>
    Private memberCount As Integer
    ''' <summary>
    ''' -1 when a drag starts from either unit list, otherwise the Tag (1 to 15) of the panel grid
    ''' the drag started from; drop handlers use it to ignore drops onto the same source, and
    ''' Cleargroup uses it to find where to remove rows.
    ''' </summary>
    Private dragSourceIndex As Integer
    ''' <summary>
    ''' Filled by gridSync.LoadGridsFromDatabase; drop handlers look up a unit's display name here
    ''' by id, so an id missing from the dictionary throws and is reported through the handler's
    ''' Catch.
    ''' </summary>
    Private unitNames As Dictionary(Of Integer, String)      'unit id and name to show in gridview
    Private buildingId As Integer
    Private floorId As Integer
    ''' <summary>
    ''' Ids of units already placed in the visible panels, joined with a separator;
    ''' Fill_Group_Member builds it and splices it into the list query.
    ''' </summary>
    Private assignedUnitIds As String
    ''' <summary>
    ''' Unit info strings of the rows being dragged, joined with a separator in the same order as
    ''' the ids in the drag text; drop handlers pair the n-th id with the n-th entry.
    ''' </summary>
    Private dragUnitInfo As String = ""
    ''' <summary>
    ''' 1 when the drop lands on a group panel, 2 when it lands on either unit list; passed to
    ''' Cleargroup as its source argument.
    ''' </summary>
    Private dropTarget As Integer
    Private unitColors As Dictionary(Of Integer, Integer)   'unit id and color of its unit type
    ''' <summary>
    ''' When dragSourceIndex is -1, Cleargroup uses this value to pick which list loses its selected
    ''' rows.
    ''' </summary>
    Private dragSourceList As Integer                      '1 - drag from all unit list, 2 - drag from non-rental unit list
    ''' <summary>
    ''' Non-rental unit names and colours by id, filled with nonRentalColors by Load_Seat_Plan; a
    ''' non-empty dictionary is what shows the non-rental section.
    ''' </summary>
    Private nonRentalNames As Dictionary(Of Integer, String)
    Private nonRentalColors As Dictionary(Of Integer, Integer)
    Private assignedNonRentalIds As String = ""

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Builds the form's working state in a fixed order. The combos must be filled before their
    ''' values are read. The lists are filled next, and the panels are created before
    ''' Load_Seat_Plan, because that routine writes into seatNameBoxes and seatGrids.
    ''' </summary>
    Private Sub Create_Dynamic_Tab_Page()
        'create dynamic group panel, textbox, datagridview base on number of member in group
        Try
            SalesHelpers.ShowReport(cboBuilding, False, False, False)
            SalesHelpers.ShowFormattedReport(cboFloor, 0, False, True, False)
            ' The ids are reset to -1 first, so if a CInt conversion below throws, they keep -1
            ' and the later filters (which test > 0) are skipped.
            buildingId = -1
            floorId = -1
            buildingId = CInt(cboBuilding.SelectedValue)
            floorId = CInt(cboFloor.SelectedValue)
            Fill_Group()
            Fill_Group_Member(buildingId, floorId)
            Fill_Nonrental(buildingId, floorId)
            For i As Integer = 1 To maxMembers                 'create dynamic group panel
                memberPanels(i) = New MemberUnitListControl
                memberPanels(i).Name = Resources2.StringTable.GetString2(165316) & CStr(i)
                memberPanels(i).Parent = Me
                ' Child controls are found by position, not by name. The text box is expected at
                ' the panel's top-left, and the grid just below it at the text box height plus 2
                ' pixels, so changing the MemberUnitListControl layout breaks both lookups.
                seatNameBoxes(i) = CType(memberPanels(i).GetChildAtPoint(New Point(0, 0)), KryptonTextBox)
                seatGrids(i) = CType(memberPanels(i).GetChildAtPoint(New Point(0, seatNameBoxes(i).Height + 2)), KryptonDataGridView)
                seatNameBoxes(i).Text = Resources2.StringTable.GetString2(165320) & CStr(i)
                AddHandler seatNameBoxes(i).KeyPress, AddressOf txtSeatName_KeyPress
                AddHandler seatGrids(i).DragDrop, AddressOf DropOnGroupPanel
                AddHandler seatGrids(i).DragEnter, AddressOf AllowGroupDragEnter
                AddHandler seatGrids(i).MouseDown, AddressOf StartDragFromGroupPanel
                ' The panel index stored in Tag is what the drag handlers read back from the
                ' sender to know which panel they are on.
                seatGrids(i).Tag = i
            Next
            Load_Seat_Plan()
            ' nonRentalNames has just been filled by Load_Seat_Plan, so the label is shown only
            ' when the loaded group has non-rental units.
            If nonRentalNames.Count > 0 Then
                lblNonRentalUnit.Visible = True
                lblNonRentalUnit.Text = Replace(lblNonRentalUnit.Text, Resources2.StringTable.GetString2(165324), AppState.AppName)
            Else
                lblNonRentalUnit.Visible = False
            End If
            ' A freshly loaded plan has no unsaved changes: Save starts disabled and the group
            ' combo enabled, the reverse of the state every edit sets.
            btnSave.Enabled = False
            cboGroup.Enabled = True

        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(165328), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Binds the group lookup query to cboGroup; the selected group id then feeds both list queries
    ''' and the load and save calls.
    ''' </summary>
    Private Sub Fill_Group()
        Try
            Dim strSQL As String = Resources2.StringTable.GetString2(165332)
            DatabaseModule.BindLookupControl(strSQL, cboGroup, False, False)
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(165336), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Refills the all-unit list with units not yet placed in a visible panel, filtered by building
    ''' and floor when those ids are positive. It first collects the cell 0 ids of every row in
    ''' panels 1 to the count in txtNoOfGroupMember.
    ''' </summary>
    Private Sub Fill_Group_Member(ByVal building As Integer, ByVal floor As Integer)
        'load unit without seat
        Dim cmd As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader = Nothing
        Dim i As Integer = 0
        Dim strSQL As String
        Dim n As Integer
        cmd = Nothing
        Try
            assignedUnitIds = ""
            If Val(txtNoOfGroupMember.Text) > 0 Then
                Dim k As Integer
                Dim p As Integer
                For k = 1 To Val(txtNoOfGroupMember.Text)
                    For p = 0 To seatGrids(k).RowCount - 1
                        ' Rows whose cell 0 is Nothing are skipped. Non-rental rows hold 0 in cell
                        ' 0, so they do contribute a 0 to the list.
                        If IsNothing(seatGrids(k).Rows(p).Cells(0).Value) Then
                            Continue For
                        End If
                        ' For example, panels holding units 12 and 7 give "12", then 12 followed
                        ' by the separator and 7.
                        If assignedUnitIds = "" Then
                            assignedUnitIds = CStr(seatGrids(k).Rows(p).Cells(0).Value)
                        Else
                            assignedUnitIds = assignedUnitIds & Resources2.StringTable.GetString2(165340) & seatGrids(k).Rows(p).Cells(0).Value
                        End If
                    Next p
                Next k
            End If
            strSQL = Resources2.StringTable.GetString2(165344)
            If assignedUnitIds.Length > 0 Then
                ' The collected ids are joined into the query text itself; only the date, group,
                ' building and floor values are passed as parameters.
                strSQL = strSQL & Resources2.StringTable.GetString2(165348) & assignedUnitIds & Resources2.StringTable.GetString2(165352)
            End If
            If building > 0 Then strSQL = strSQL & Resources2.StringTable.GetString2(165356)
            If floor > 0 Then strSQL = strSQL & Resources2.StringTable.GetString2(165360)
            strSQL = strSQL & Resources2.StringTable.GetString2(165364)
            ' The six columns are rebuilt on every call. Cell 0 holds the unit id, cell 2 the
            ' visible name, cell 4 an ARGB colour integer, and cell 5 the unit info string. The
            ' drop handlers split that info string into building (field 0) and floor (field 1).
            With dgList
                .DataSource = Nothing
                .Columns.Clear()
                .Columns.Add(Resources2.StringTable.GetString2(165368), Resources2.StringTable.GetString2(165372))
                .Columns.Add(Resources2.StringTable.GetString2(165376), AppState.AppName & Resources2.StringTable.GetString2(165380))
                .Columns.Add(Resources2.StringTable.GetString2(165384), Resources2.StringTable.GetString2(165388))
                .Columns.Add(Resources2.StringTable.GetString2(165392), Resources2.StringTable.GetString2(165396))
                .Columns.Add(Resources2.StringTable.GetString2(165400), Resources2.StringTable.GetString2(165404))
                .Columns.Add(Resources2.StringTable.GetString2(165408), Resources2.StringTable.GetString2(165412))
                .RowHeadersVisible = False
                .AllowUserToAddRows = False       'hide add new row in datasource
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .AllowUserToResizeColumns = False
                .ScrollBars = ScrollBars.Vertical
                .RowsDefaultCellStyle.BackColor = Color.White     'set color for row
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .BackgroundColor = Color.White
            End With
            cmd = New SqlClient.SqlCommand
            With cmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strSQL
                ' The reference date is formatted by DateFormatting before binding, and the group
                ' id comes from Val of the combo value, so a missing selection binds 0.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(165416), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(165420), Val(cboGroup.SelectedValue))
                If building > 0 Then .Parameters.AddWithValue(Resources2.StringTable.GetString2(165424), building)
                If floor > 0 Then .Parameters.AddWithValue(Resources2.StringTable.GetString2(165428), floor)
                dr = .ExecuteReader
            End With
            i = 0
            'add datagridview row and fill data
            If dr.HasRows Then
                While dr.Read
                    With dgList
                        ' Rows are added one at a time and addressed by the counter i, which
                        ' matches the new row's index because the grid was emptied above and
                        ' user-added rows are off.
                        .Rows.Add()
                        .Rows(i).Cells(0).Value = Val(dr(Resources2.StringTable.GetString2(165432)))
                        .Rows(i).Cells(1).Value = Val(dr(Resources2.StringTable.GetString2(165436)))
                        .Rows(i).Cells(2).Value = dr(Resources2.StringTable.GetString2(165440))
                        ' The visible name gets further database fields appended depending on
                        ' AppState.GracePeriodDays and AppState.Precision; a value of 1 leaves
                        ' that part out.
                        If AppState.GracePeriodDays <> 1 Then .Rows(i).Cells(2).Value = .Rows(i).Cells(2).Value & Resources2.StringTable.GetString2(165444) & dr(Resources2.StringTable.GetString2(165448))
                        If AppState.Precision <> 1 Then .Rows(i).Cells(2).Value = .Rows(i).Cells(2).Value & Resources2.StringTable.GetString2(165452) & dr(Resources2.StringTable.GetString2(165456))
                        .Rows(i).Cells(3).Value = Val(dr(Resources2.StringTable.GetString2(165460)))
                        .Rows(i).Cells(4).Value = dr(Resources2.StringTable.GetString2(165464))
                        .Rows(i).Cells(5).Value = dr(Resources2.StringTable.GetString2(165468)) & Resources2.StringTable.GetString2(165472) & dr(Resources2.StringTable.GetString2(165476))
                    End With
                    i = i + 1
                End While
            End If
            dr.Close()
            With dgList
                ' Only column 2 stays visible, sized to the grid width, so each row shows just the
                ' unit name.
                .Columns(2).Width = dgList.Width - 5
                .Columns(2).HeaderText = AppState.AppName & Resources2.StringTable.GetString2(165480)
                .Columns(0).Visible = False
                .Columns(3).Visible = False
                .Columns(4).Visible = False
                .Columns(5).Visible = False
                .Columns(1).Visible = False
                .MultiSelect = True
                .ColumnHeadersVisible = False      'remove header name from datagrid
            End With
            ' Every column except 0 is read-only; the grid is edited only by drag and drop.
            For Each col As DataGridViewColumn In dgList.Columns
                If col.Index <> 0 Then
                    col.ReadOnly = True
                End If
            Next
            ' Each row's text is drawn in the ARGB colour from cell 4, the same colour used both
            ' with and without selection.
            For n = 0 To dgList.RowCount - 1           'show unit with the color of its unit type
                dgList.Rows(n).DefaultCellStyle.ForeColor = Color.FromArgb(CInt(dgList.Rows(n).Cells(4).Value))
                dgList.Rows(n).DefaultCellStyle.SelectionForeColor = Color.FromArgb(CInt(dgList.Rows(n).Cells(4).Value))
            Next

        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(165484), ex.Message, "")
        Finally
            ' Closes the reader if an exception skipped the normal Close above.
            If Not dr Is Nothing AndAlso Not dr.IsClosed Then dr.Close()
            If Not dr Is Nothing Then dr = Nothing
            If Not cmd Is Nothing Then cmd = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Refills the non-rental list like Fill_Group_Member does. It excludes non-rental ids already
    ''' in the visible panels, and it shows, hides and docks the non-rental section.
    ''' </summary>
    Private Sub Fill_Nonrental(ByVal building As Integer, ByVal floor As Integer)
        'load non-rental units
        Dim cmd As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader = Nothing
        Dim i As Integer = 0
        Dim strSQL As String
        Dim n As Integer
        cmd = Nothing
        Try
            assignedNonRentalIds = ""
            If Val(txtNoOfGroupMember.Text) > 0 Then
                Dim p As Integer
                Dim ff As Integer
                For p = 1 To Val(txtNoOfGroupMember.Text)
                    For ff = 0 To seatGrids(p).RowCount - 1
                        ' Non-rental rows in a panel are marked by a positive cell 1; all-unit
                        ' rows keep 0 there.
                        If seatGrids(p).Rows(ff).Cells(1).Value > 0 Then
                            assignedNonRentalIds = assignedNonRentalIds & seatGrids(p).Rows(ff).Cells(1).Value & Resources2.StringTable.GetString2(165488)
                        End If
                    Next ff
                Next p
                If assignedNonRentalIds.Length > 0 Then
                    ' Each id was followed by a separator, so the final character is dropped. For
                    ' example "3", separator, "9", separator becomes "3", separator, "9" when the
                    ' separator is one character.
                    assignedNonRentalIds = Mid(assignedNonRentalIds, 1, assignedNonRentalIds.Length - 1)
                End If
            End If

            strSQL = Resources2.StringTable.GetString2(165492)
            If assignedNonRentalIds.Length > 0 Then
                strSQL = strSQL & Resources2.StringTable.GetString2(165496) & assignedNonRentalIds & Resources2.StringTable.GetString2(165500)
            End If
            If building > 0 Then strSQL = strSQL & Resources2.StringTable.GetString2(165504)
            If floor > 0 Then strSQL = strSQL & Resources2.StringTable.GetString2(165508)
            With dgNonRentalUnitList
                .DataSource = Nothing
                .Columns.Clear()
                .Columns.Add(Resources2.StringTable.GetString2(165512), Resources2.StringTable.GetString2(165516))
                .Columns.Add(Resources2.StringTable.GetString2(165520), AppState.AppName & Resources2.StringTable.GetString2(165524))
                .Columns.Add(Resources2.StringTable.GetString2(165528), Resources2.StringTable.GetString2(165532))
                .Columns.Add(Resources2.StringTable.GetString2(165536), Resources2.StringTable.GetString2(165540))
                .Columns.Add(Resources2.StringTable.GetString2(165544), Resources2.StringTable.GetString2(165548))
                .Columns.Add(Resources2.StringTable.GetString2(165552), Resources2.StringTable.GetString2(165556))
                .RowHeadersVisible = False
                .AllowUserToAddRows = False       'hide add new row in datasource
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .AllowUserToResizeColumns = False
                .ScrollBars = ScrollBars.Vertical
                .RowsDefaultCellStyle.BackColor = Color.White       'set color for all row default
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .BackgroundColor = Color.White
            End With

            cmd = New SqlClient.SqlCommand
            With cmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(165560), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(165564), Val(cboGroup.SelectedValue))
                If building > 0 Then .Parameters.AddWithValue(Resources2.StringTable.GetString2(165568), building)
                If floor > 0 Then .Parameters.AddWithValue(Resources2.StringTable.GetString2(165572), floor)
                dr = .ExecuteReader
            End With
            i = 0
            If dr.HasRows Then
                While dr.Read
                    With dgNonRentalUnitList
                        .Rows.Add()
                        .Rows(i).Cells(0).Value = Val(dr(Resources2.StringTable.GetString2(165576)))
                        .Rows(i).Cells(1).Value = Val(dr(Resources2.StringTable.GetString2(165580)))
                        .Rows(i).Cells(2).Value = dr(Resources2.StringTable.GetString2(165584))
                        If AppState.GracePeriodDays <> 1 Then .Rows(i).Cells(2).Value = .Rows(i).Cells(2).Value & Resources2.StringTable.GetString2(165588) & dr(Resources2.StringTable.GetString2(165592))
                        If AppState.Precision <> 1 Then .Rows(i).Cells(2).Value = .Rows(i).Cells(2).Value & Resources2.StringTable.GetString2(165596) & dr(Resources2.StringTable.GetString2(165600))
                        ' Cell 3 is fixed at 1 for every non-rental row instead of being read from
                        ' the query.
                        .Rows(i).Cells(3).Value = 1
                        .Rows(i).Cells(4).Value = dr(Resources2.StringTable.GetString2(165604))
                        .Rows(i).Cells(5).Value = dr(Resources2.StringTable.GetString2(165608)) & Resources2.StringTable.GetString2(165612) & dr(Resources2.StringTable.GetString2(165616))
                    End With
                    i = i + 1
                End While
                ' With rows returned, the section docks at the bottom; with none it is hidden and
                ' the all-unit section fills the space.
                hgNonRentalUnit.Visible = True
                hgNonRentalUnit.Dock = System.Windows.Forms.DockStyle.Bottom
            Else
                hgNonRentalUnit.Visible = False
                hgAllUnit.Dock = System.Windows.Forms.DockStyle.Fill
            End If
            dr.Close()
            With dgNonRentalUnitList
                .Columns(2).Width = dgNonRentalUnitList.Width - 5
                .Columns(2).HeaderText = Resources2.StringTable.GetString2(165620) & AppState.AppName & Resources2.StringTable.GetString2(165624)
                .Columns(0).Visible = False
                .Columns(1).Visible = False
                .Columns(3).Visible = False
                .Columns(4).Visible = False
                .Columns(5).Visible = False
                .MultiSelect = True
                .ColumnHeadersVisible = False      'remove header name from datagrid
            End With
            For Each col As DataGridViewColumn In dgNonRentalUnitList.Columns
                If col.Index <> 0 Then
                    col.ReadOnly = True
                End If
            Next
            For n = 0 To dgNonRentalUnitList.RowCount - 1
                dgNonRentalUnitList.Rows(n).DefaultCellStyle.ForeColor = Color.FromArgb(CInt(dgNonRentalUnitList.Rows(n).Cells(4).Value))
                dgNonRentalUnitList.Rows(n).DefaultCellStyle.SelectionForeColor = Color.FromArgb(CInt(dgNonRentalUnitList.Rows(n).Cells(4).Value))
            Next
            ' Docking is then set again from nonRentalNames, which comes from the saved plan. So
            ' the section shows when the group already holds non-rental units, even if the query
            ' returned no rows.
            If nonRentalNames.Count > 0 Then
                hgNonRentalUnit.Visible = True
                hgAllUnit.Dock = System.Windows.Forms.DockStyle.Top
                hgNonRentalUnit.Dock = System.Windows.Forms.DockStyle.Bottom
                dgNonRentalUnitList.Dock = System.Windows.Forms.DockStyle.Fill
            End If

        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(165628), ex.Message, "")
        Finally
            If Not dr Is Nothing AndAlso Not dr.IsClosed Then dr.Close()
            If Not dr Is Nothing Then dr = Nothing
            If Not cmd Is Nothing Then cmd = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Saves through gridSync.SaveGridRows with the name boxes, grids, panel count and group id;
    ''' the message box is shown only when that call returns True.
    ''' </summary>
    Private Sub Save_Seat_Plan()
        Dim i As Integer = 0
        Try
            If gridSync.SaveGridRows(seatNameBoxes, seatGrids, memberCount, CInt(cboGroup.SelectedValue)) Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(668, Resources2.StringTable.GetString2(165632)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(165636), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Lays out panels 1 to the typed count in a grid of k columns and n rows. Five members or
    ''' fewer give k = 3; fewer than 10 give k = 3, fewer than 13 give 4, else 5. The left margin p
    ''' is 5, 4 or 2 percent of hgMain's width, and n is the count divided by k, rounded up.
    ''' </summary>
    Private Sub Save_Seat_Plan_Temp()
        'arrange group panels base on number of member in group
        Dim x As Integer
        Dim k As Integer
        Dim p As Integer
        Dim j As Long
        Dim l As Integer
        Dim m As Integer
        Dim s As Long
        Dim n As Integer
        Dim t As Integer
        Dim i As Integer
        Dim w As Integer
        Try

            ' CType of non-numeric text to Double throws, which lands in the Catch; the KeyPress
            ' filter keeps entries numeric.
            If Trim(txtNoOfGroupMember.Text) = "" Then Exit Sub
            If CType(txtNoOfGroupMember.Text, Double) < 10 Then
                k = 3
                p = CType(hgMain.Width * 5 / 100, Integer)
            ElseIf CType(txtNoOfGroupMember.Text, Double) < 13 Then
                k = 4
                p = CType(hgMain.Width * 4 / 100, Integer)
            Else
                k = 5
                p = CType(hgMain.Width * 2 / 100, Integer)
            End If
            ' Example: 7 members gives k = 3, and 7 Mod 3 is 1, so n = Int(7 / 3) + 1 = 3 rows.
            If CType(txtNoOfGroupMember.Text, Double) Mod k = 0 Then
                n = CType(CType(txtNoOfGroupMember.Text, Double) / k, Integer)
            Else
                n = CType(Int(CType(txtNoOfGroupMember.Text, Double) / k) + 1, Integer)
            End If
            ' One or two rows start 40 pixels below hgMain's top; three or more start 25 below.
            If n < 3 Then
                m = hgMain.Top + 40
            Else
                m = hgMain.Top + 25
            End If

            ' t is the gap between panels; j and s are the next panel's left and top; l counts
            ' finished rows.
            t = 10
            x = 0
            l = 1
            j = p
            s = m
            For i = 1 To Val(txtNoOfGroupMember.Text)
                memberPanels(i).BringToFront()
                memberPanels(i).Visible = True
                memberPanels(i).Left = CType(j, Integer)
                memberPanels(i).Top = CType(s, Integer)
                If n < 3 Then
                    ' Width is what remains after both margins and a per-row allowance, split by
                    ' k. For example hgMain 1000 wide with 7 members: p = 50 and width = (1000 -
                    ' 100 - 3 * 70) / 3 = 230.
                    memberPanels(i).Width = CType((hgMain.Width - 2 * p - n * 130) / k, Integer)
                Else
                    memberPanels(i).Width = CType((hgMain.Width - 2 * p - n * 70) / k, Integer)
                End If

                ' Height shrinks as rows increase: 70 percent of hgMain for one row, 40 for two,
                ' 28 for three or more.
                If n = 1 Then
                    memberPanels(i).Height = CType(hgMain.Height * 70 / 100, Integer)
                ElseIf n = 2 Then
                    memberPanels(i).Height = CType(hgMain.Height * 40 / 100, Integer)
                Else : memberPanels(i).Height = CType(hgMain.Height * 28 / 100, Integer)
                End If
                ' After the k-th panel of a row (i = 3, 6, ... when k = 3), the next panel goes
                ' back to the left margin and below this one plus the gap. Otherwise it goes right
                ' of this one: in the example, panel 2 starts at 50 + 230 + 10 = 290.
                If i = k * l Then
                    j = p
                    s = memberPanels(i).Top + memberPanels(i).Height + t
                    l = l + 1
                Else
                    j = memberPanels(i).Left + memberPanels(i).Width + t
                End If

                ' A blank name gets the default prefix followed by the panel number.
                If Trim(seatNameBoxes(i).Text) = "" Then seatNameBoxes(i).Text = Resources2.StringTable.GetString2(165640) & CStr(i)
                seatGrids(i) = CType(memberPanels(i).GetChildAtPoint(New Point(0, seatNameBoxes(i).Height + 2)), KryptonDataGridView)
                seatGrids(i).Columns(2).Width = memberPanels(i).Width - 2
                ' The name column is widened to the panel, and the placeholder in its header is
                ' replaced with the application name.
                seatGrids(i).Columns(2).HeaderText = Replace(seatGrids(i).Columns(2).HeaderText, Resources2.StringTable.GetString2(165644), AppState.AppName)
            Next i
            ' memberCount is updated only after layout, so TextChanged can still compare the old
            ' count with the new text before calling this routine.
            memberCount = CType(Val(txtNoOfGroupMember.Text), Integer)

            ' Panels above the count are hidden but keep their rows.
            For w = CType(Val(txtNoOfGroupMember.Text) + 1, Integer) To maxMembers
                memberPanels(w).Visible = False
            Next
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(165648), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Asks gridSync to fill the name boxes, panel grids and the four lookup dictionaries for the
    ''' selected group; it returns the panel count, which is then written to the text box and laid
    ''' out.
    ''' </summary>
    Private Sub Load_Seat_Plan()                        'reload groups when group changed
        Dim i As Integer = 0
        Try
            memberCount = gridSync.LoadGridsFromDatabase(CInt(cboGroup.SelectedValue), seatNameBoxes, seatGrids, unitNames, unitColors, nonRentalNames, nonRentalColors)
            ' A group that already holds non-rental units forces the non-rental section visible
            ' and docked.
            If nonRentalNames.Count > 0 Then
                hgNonRentalUnit.Visible = True
                hgAllUnit.Dock = System.Windows.Forms.DockStyle.Top
                hgNonRentalUnit.Dock = System.Windows.Forms.DockStyle.Bottom
                dgNonRentalUnitList.Dock = System.Windows.Forms.DockStyle.Fill
            End If
            ' isLoaded is cleared around the text change so the TextChanged handler does not treat
            ' the loaded count as an edit.
            isLoaded = False
            txtNoOfGroupMember.Text = CStr(memberCount)
            isLoaded = True
            Save_Seat_Plan_Temp()
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(165652), ex.Message, "")
        End Try
    End Sub

    Private Sub Generate_Seat_Plan_new_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Creates gridSync and the dictionaries before Create_Dynamic_Tab_Page, because that routine's
    ''' Load_Seat_Plan call fills them and its label test reads nonRentalNames.Count. Setting
    ''' isLoaded last enables the change handlers.
    ''' </summary>
    Private Sub Generate_Seat_Plan_new_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            ' Above 96 DPI, the header padding of the building, floor and all-unit groups is
            ' tightened.
            If ELTETIX.Libraries.Common.GetDPI(Me) > 96 Then
                hgBuilding.StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
                hgFloor.StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
                hgAllUnit.StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
            End If
            isLoaded = False
            gridSync = New GridDataSync
            unitNames = New Dictionary(Of Integer, String)
            unitColors = New Dictionary(Of Integer, Integer)
            nonRentalNames = New Dictionary(Of Integer, String)
            nonRentalColors = New Dictionary(Of Integer, Integer)
            Create_Dynamic_Tab_Page()
            Change_Word_Base_On_Config()
            isLoaded = True

        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(165656), ex.Message, "")
        End Try
    End Sub

    Private Sub txtNoOfGroupMember_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNoOfGroupMember.KeyPress
        ' SalesHelpers.IsNumericKeyAllowed decides whether the key is swallowed, since setting
        ' Handled to True drops the character.
        e.Handled = SalesHelpers.IsNumericKeyAllowed(e.KeyChar, txtNoOfGroupMember, False, False)
    End Sub

    ''' <summary>
    ''' Handles a typed change to the panel count. It rejects counts over 15 and rejects shrinking
    ''' that would drop panels still holding rows. Otherwise it lays out again and marks the plan
    ''' unsaved.
    ''' </summary>
    Private Sub txtNoOfGroupMember_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNoOfGroupMember.TextChanged
        Dim i As Integer
        Try
            If isLoaded = False Then Exit Sub
            If Trim(txtNoOfGroupMember.Text) = "" Then Exit Sub
            'number of group members can not exceed 15
            If Val(txtNoOfGroupMember.Text) > 15 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(669, Resources2.StringTable.GetString2(165660)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' Restoring memberCount as the text re-enters this handler, which then exits at
                ' the equality test below.
                txtNoOfGroupMember.Text = CStr(memberCount)
                txtNoOfGroupMember.Focus()
                Exit Sub
            End If
            If memberCount = Val(txtNoOfGroupMember.Text) Then
                Exit Sub
            ElseIf memberCount > Val(txtNoOfGroupMember.Text) Then
                ' Panels that would be dropped are checked from the top down. For example, going
                ' from 6 to 4 checks panels 6 and 5, and any rows found stop the change; the
                ' message includes 6 - 4 = 2.
                For i = memberCount To CType(Val(txtNoOfGroupMember.Text) + 1, Integer) Step -1
                    If seatGrids(i).Rows.Count > 0 Then
                        zaldetiaMsgBox.Show(MessageCatalog.GetMessage(670, Resources2.StringTable.GetString2(165664)) & Resources2.StringTable.GetString2(165668) & CStr(memberCount - CType(Trim(txtNoOfGroupMember.Text), Double)) & Resources2.StringTable.GetString2(165672), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        txtNoOfGroupMember.Text = CStr(memberCount)
                        Exit Sub
                    End If
                Next
            End If
            Save_Seat_Plan_Temp()
            cboGroup.Enabled = False
            btnSave.Enabled = True
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(165676), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Handles units dropped back onto the all-unit list from a group panel. Drags that started
    ''' from either list carry dragSourceIndex -1 and are ignored. Only the ids before the drag-text
    ''' separator, the all-unit part, are taken.
    ''' </summary>
    Private Sub dgList_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles dgList.DragDrop
        Dim c As String
        Dim print As Integer
        Dim index As Integer
        Dim groupInfo() As String
        Dim unitInfos() As String
        Dim unitName As String
        Dim unitIds() As String
        Dim row As Integer
        Try
            If dragSourceIndex = -1 Then Exit Sub             'dragged from the unit lists themselves
            dropTarget = 2
            c = CStr(e.Data.GetData(DataFormats.Text))
            unitIds = Split(Split(c, Resources2.StringTable.GetString2(165680))(0), Resources2.StringTable.GetString2(165684))
            dgNonRentalUnitList.ClearSelection()
            unitInfos = Split(dragUnitInfo, Resources2.StringTable.GetString2(165688))
            ' An empty first part means the drag carried only non-rental units, which this list
            ' does not accept.
            If Split(c, Resources2.StringTable.GetString2(165692))(0) <> "" Then
                For Each row In unitIds
                    ' index pairs each id with its entry in dragUnitInfo, whose first field is the
                    ' building and second the floor.
                    groupInfo = Split(unitInfos(index), Resources2.StringTable.GetString2(165696)) ' groupInfo(0) is building
                    ' A unit from another building stops the drop with a message naming the unit.
                    ' Exit Sub skips Cleargroup, so the source panel keeps its rows.
                    If groupInfo(0).Equals(buildingId.ToString) = False Then
                        unitName = DatabaseModule.QueryString(Resources2.StringTable.GetString2(165700) & CStr(row) & "")
                        zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(165704) & unitName & Resources2.StringTable.GetString2(165708), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End If
                    dgList.Rows.Add()
                    print = dgList.RowCount
                    dgList.Rows(print - 1).Cells(0).Value = row
                    ' All-unit rows keep 0 in cell 1, matching the layout Fill_Group_Member
                    ' produces.
                    dgList.Rows(print - 1).Cells(1).Value = 0
                    dgList.Rows(print - 1).Cells(2).Value = unitNames(row)
                    dgList.Rows(print - 1).Cells(2).Style.ForeColor = Color.FromArgb(unitColors(row))
                    dgList.Rows(print - 1).Cells(2).Style.SelectionForeColor = Color.FromArgb(unitColors(row))
                    dgList.Rows(print - 1).Cells(5).Value = unitInfos(index)
                    ' When a specific floor is selected (index not 0), units from other floors are
                    ' added but hidden, so they stay in the list for later saves and filters.
                    If cboFloor.SelectedIndex <> 0 And groupInfo(1).Equals(cboFloor.SelectedValue.ToString) = False Then
                        dgList.Rows(print - 1).Visible = False
                    End If
                    index = index + 1
                Next row

                ' Removes the moved rows from the source panel; dropTarget 2 tells Cleargroup only
                ' matching all-unit rows should go.
                Cleargroup(dropTarget, Split(c, Resources2.StringTable.GetString2(165712))(0), False)
                cboGroup.Enabled = False
                btnSave.Enabled = True
            End If

        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(165716), ex.Message, "")
        End Try

    End Sub

    Private Sub dgList_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles dgList.DragEnter
        e.Effect = DragDropEffects.Move
    End Sub

    ''' <summary>
    ''' Starts a drag of the selected all-unit rows. Each id and info string is put in front of the
    ''' ones before it, so both strings keep the same reversed order. For example, selected ids 5
    ''' then 8 give 8, separator, 5, with the info entries in the same order.
    ''' </summary>
    Private Sub dgList_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgList.MouseDown
        Dim c As String = ""
        dragUnitInfo = ""
        Dim a As Integer
        Try
            ' dragSourceIndex and dragSourceList are only set once there is something to drag.
            If dgList.RowCount = 0 Then Exit Sub
            dragSourceIndex = -1
            dragSourceList = 1     'mousedown at all unit list
            dgNonRentalUnitList.ClearSelection()
            For a = 0 To dgList.SelectedRows.Count - 1
                If c = "" Then
                    c = c & dgList.SelectedRows(a).Cells(0).Value
                    dragUnitInfo = dragUnitInfo & dgList.SelectedRows(a).Cells(5).Value
                Else
                    c = dgList.SelectedRows(a).Cells(0).Value & Resources2.StringTable.GetString2(165720) & c
                    dragUnitInfo = dgList.SelectedRows(a).Cells(5).Value & Resources2.StringTable.GetString2(165724) & dragUnitInfo
                End If
            Next a
            ' The trailing separator makes these ids the first part of the drag text and leaves
            ' the non-rental part empty.
            c = c & Resources2.StringTable.GetString2(165728)
            ' DoDragDrop returns only after the drop is handled, so the drop handler and
            ' Cleargroup have already run when the next line executes.
            dgList.DoDragDrop(c, DragDropEffects.Copy Or DragDropEffects.Move)
            reloadGroup = ""
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(165732), ex.Message, "")
        End Try
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try

            ' Saving happens only when every visible panel has a unique non-empty name; after that
            ' the form returns to its unedited state.
            If run_accept_input() = True Then
                Save_Seat_Plan()
                cboGroup.Enabled = True
                btnSave.Enabled = False
            End If

        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(165736), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Switching groups clears all 15 panels, then loads the new group's plan. The lists are
    ''' refilled only afterwards, because Fill_Group_Member and Fill_Nonrental exclude ids already
    ''' sitting in the panels.
    ''' </summary>
    Private Sub cboGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.SelectedIndexChanged
        Dim i As Integer
        Try
            If isLoaded = False Then Exit Sub
            For i = 1 To maxMembers
                ' isLoaded is dropped while each name box is cleared, so no edit handler treats
                ' the cleared name as a user change.
                isLoaded = False
                seatNameBoxes(i).Text = ""
                isLoaded = True
                seatGrids(i).Rows.Clear()
                memberPanels(i).Visible = False
            Next
            Load_Seat_Plan()
            Fill_Group_Member(buildingId, floorId)
            Fill_Nonrental(buildingId, floorId)
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(165740), ex.Message, "")
        End Try
    End Sub

    Private Sub btnAuto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAuto.Click
        Dim i As Integer
        Dim n As Integer
        ' With both lists empty there is nothing to distribute.
        If (dgList.RowCount = 0) And (dgNonRentalUnitList.RowCount = 0) Then Exit Sub

        ' The unit info of every row, rental list first and in row order, is collected into
        ' dragUnitInfo, then handed to SplitRowsAcrossGrids.
        dragUnitInfo = ""
        For i = 0 To dgList.Rows.Count - 1
            If dragUnitInfo <> "" Then
                dragUnitInfo = dragUnitInfo & Resources2.StringTable.GetString2(165744)
            End If
            dragUnitInfo = dragUnitInfo & dgList.Rows(i).Cells(5).Value
        Next
        For n = 0 To dgNonRentalUnitList.Rows.Count - 1
            If dragUnitInfo <> "" Then
                dragUnitInfo = dragUnitInfo & Resources2.StringTable.GetString2(165748)
            End If
            dragUnitInfo = dragUnitInfo & dgNonRentalUnitList.Rows(n).Cells(5).Value
        Next
        ' gridSync receives both lists, all panel grids, the panel count (passed twice) and the
        ' collected info; the plan is then marked unsaved.
        gridSync.SplitRowsAcrossGrids(dgList, dgNonRentalUnitList, seatGrids, memberCount, memberCount, dragUnitInfo)
        btnSave.Enabled = True
    End Sub

    ''' <summary>
    ''' Handles units dropped on a group panel, from a list or from another panel. The sender's
    ''' index property is compared with dragSourceIndex, so a drop onto the panel that started the
    ''' drag does nothing. Drags from a list carry -1 and never match.
    ''' </summary>
    Public Sub DropOnGroupPanel(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim c As String
        Dim index As Integer
        Dim unitInfos() As String
        Dim unitIds() As String
        Dim unitId As Integer
        Dim nonRentalId As Integer
        Try
            If dragSourceIndex = CallByName(sender, Resources2.StringTable.GetString2(165752), CallType.Get) Then Exit Sub
            dropTarget = 1      'drop at group panel
            c = CStr(e.Data.GetData(DataFormats.Text))
            unitIds = Split(Split(c, Resources2.StringTable.GetString2(165756))(0), Resources2.StringTable.GetString2(165760))
            unitInfos = Split(dragUnitInfo, Resources2.StringTable.GetString2(165764))
            ' All-unit rows store the id in cell 0 and 0 in cell 1; non-rental rows do the
            ' reverse. StartDragFromGroupPanel, Cleargroup and the Fill routines rely on this to
            ' tell the two kinds apart.
            If Split(c, Resources2.StringTable.GetString2(165768))(0) <> "" Then
                For Each unitId In unitIds
                    With seatGrids(CInt(Val(CallByName(sender, Resources2.StringTable.GetString2(165772), CallType.Get))))
                        .Rows.Add()
                        .Rows(.RowCount - 1).Cells(0).Value = unitId
                        .Rows(.RowCount - 1).Cells(2).Value = unitNames(unitId)
                        .Rows(.RowCount - 1).Cells(2).Style.ForeColor = Color.FromArgb(unitColors(unitId))
                        .Rows(.RowCount - 1).Cells(2).Style.SelectionForeColor = Color.FromArgb(unitColors(unitId))
                        .Rows(.RowCount - 1).Cells(1).Value = 0
                        ' A panel row keeps its unit info in the name cell's Tag, not in a column;
                        ' StartDragFromGroupPanel and Cleargroup read it from there.
                        .Rows(.RowCount - 1).Cells(2).Tag = unitInfos(index)
                    End With
                    ' index keeps counting into the second loop, so the n-th id of the drag text
                    ' (all-unit part first) is paired with the n-th entry of dragUnitInfo.
                    index = index + 1
                Next
            End If
            If Split(c, Resources2.StringTable.GetString2(165776))(1) <> "" Then
                unitIds = Split(Split(c, Resources2.StringTable.GetString2(165780))(1), Resources2.StringTable.GetString2(165784))
                For Each nonRentalId In unitIds
                    With seatGrids(CInt(Val(CallByName(sender, Resources2.StringTable.GetString2(165788), CallType.Get))))
                        .Rows.Add()
                        .Rows(.RowCount - 1).Cells(1).Value = nonRentalId
                        .Rows(.RowCount - 1).Cells(2).Value = nonRentalNames(nonRentalId)
                        .Rows(.RowCount - 1).Cells(2).Style.ForeColor = Color.FromArgb(nonRentalColors(nonRentalId))
                        .Rows(.RowCount - 1).Cells(2).Style.SelectionForeColor = Color.FromArgb(nonRentalColors(nonRentalId))
                        .Rows(.RowCount - 1).Cells(2).Tag = unitInfos(index)
                        .Rows(.RowCount - 1).Cells(0).Value = 0
                    End With
                    index = index + 1
                Next
            End If
            ' dropTarget 1 makes Cleargroup remove every selected row from the source, whether
            ' that source is a panel or a list.
            Cleargroup(dropTarget, Split(c, Resources2.StringTable.GetString2(165792))(1), False)
            cboGroup.Enabled = False
            btnSave.Enabled = True

        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(165796), ex.Message, "")
        End Try
    End Sub

    Public Sub AllowGroupDragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        e.Effect = DragDropEffects.Move
    End Sub

    ''' <summary>
    ''' Starts a drag from a panel grid. Selected rows with a positive cell 0 go into the all-unit
    ''' part, and rows with a positive cell 1 go into the non-rental part. Rows with neither are
    ''' left out. Ids and info strings are put in front of earlier ones, as in the list MouseDown
    ''' handlers.
    ''' </summary>
    Public Sub StartDragFromGroupPanel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim nonRentalIds As String
        Dim c As String = ""
        nonRentalIds = ""
        dragUnitInfo = ""
        Dim i As Integer
        Try
            ' The panel index comes from the sender, so one handler serves all 15 grids.
            dragSourceIndex = CInt(CallByName(sender, Resources2.StringTable.GetString2(165800), CallType.Get))
            If seatGrids(dragSourceIndex).RowCount = 0 Then Exit Sub
            For i = 0 To seatGrids(dragSourceIndex).SelectedRows.Count - 1
                If seatGrids(dragSourceIndex).SelectedRows(i).Cells(0).Value > 0 Then
                    If c = "" Then
                        c = c & seatGrids(dragSourceIndex).SelectedRows(i).Cells(0).Value
                        ' dragSourceList ends up as the kind of the last matching selected row.
                        dragSourceList = 1
                        dragUnitInfo = dragUnitInfo & seatGrids(dragSourceIndex).SelectedRows(i).Cells(2).Tag
                    Else
                        c = seatGrids(dragSourceIndex).SelectedRows(i).Cells(0).Value & Resources2.StringTable.GetString2(165804) & c
                        dragUnitInfo = seatGrids(dragSourceIndex).SelectedRows(i).Cells(2).Tag & Resources2.StringTable.GetString2(165808) & dragUnitInfo
                        dragSourceList = 1
                    End If
                ElseIf seatGrids(dragSourceIndex).SelectedRows(i).Cells(1).Value > 0 Then
                    If nonRentalIds = "" Then
                        nonRentalIds = nonRentalIds & seatGrids(dragSourceIndex).SelectedRows(i).Cells(1).Value
                        dragSourceList = 2
                        dragUnitInfo = dragUnitInfo & seatGrids(dragSourceIndex).SelectedRows(i).Cells(2).Tag
                    Else
                        nonRentalIds = seatGrids(dragSourceIndex).SelectedRows(i).Cells(1).Value & Resources2.StringTable.GetString2(165812) & nonRentalIds
                        dragUnitInfo = seatGrids(dragSourceIndex).SelectedRows(i).Cells(2).Tag & Resources2.StringTable.GetString2(165816) & dragUnitInfo
                        dragSourceList = 2
                    End If
                End If
            Next
            ' The separator always sits between the two parts, so drop handlers can read part 0
            ' and part 1 even when one is empty.
            c = c & Resources2.StringTable.GetString2(165820) & nonRentalIds
            seatGrids(dragSourceIndex).DoDragDrop(c, DragDropEffects.Copy Or DragDropEffects.Move)
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(165824), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Typing in a panel name marks the plan unsaved and locks the group combo until saved.
    ''' </summary>
    Private Sub txtSeatName_KeyPress(ByVal sender As Object, ByVal e As System.EventArgs)
        If isLoaded = False Then Exit Sub
        cboGroup.Enabled = False
        btnSave.Enabled = True
    End Sub

    ''' <summary>
    ''' Removes moved rows from the grid or list they were dragged from. A non-negative
    ''' dragSourceIndex means a panel, and -1 means one of the lists, chosen by dragSourceList.
    ''' </summary>
    Private Sub Cleargroup(ByVal source As Integer, ByVal ids As String, Optional ByVal nonrental As Boolean = False)
        'remove the dragged rows from the list they came from
        'nonrental = True when units move from a group panel to the non-rental unit list
        Dim row As Integer
        Dim removedRows() As Integer
        Dim increasing As Integer
        Dim j As Integer = 0
        increasing = 0
        Dim split1() As String
        Dim i As Integer
        Try
            If dragSourceIndex >= 0 Then
                ReDim removedRows(Split(ids, Resources2.StringTable.GetString2(165828)).Length)
                ' After a drop on a list, only rows of the dropped kind from the current building
                ' are removed. The nonrental flag tests cell 1 instead of cell 0, and the building
                ' is field 0 of the Tag info. j counts the ids in the drag text, and the loop
                ' stops after j removals.
                If source = 2 Then
                    j = Split(ids, Resources2.StringTable.GetString2(165832)).Length                  'number of rows to remove
                    While seatGrids(dragSourceIndex).SelectedRows.Count > 0
                        If j = increasing Then Exit Sub
                        split1 = Split(CStr(seatGrids(dragSourceIndex).SelectedRows(row).Cells(2).Tag), Resources2.StringTable.GetString2(165836))
                        If nonrental Then
                            If seatGrids(dragSourceIndex).SelectedRows(row).Cells(1).Value > 0 And
                               split1(0) <> "" And split1(0).Equals(cboBuilding.SelectedValue.ToString) Then
                                ' After a removal, the next selected row moves into position row,
                                ' so row is advanced only when a row is skipped.
                                seatGrids(dragSourceIndex).Rows.RemoveAt(seatGrids(dragSourceIndex).SelectedRows(row).Cells(2).RowIndex)
                                increasing = increasing + 1
                            Else : row = row + 1
                            End If
                        Else
                            If seatGrids(dragSourceIndex).SelectedRows(row).Cells(0).Value > 0 And
                              split1(0) <> "" And split1(0).Equals(cboBuilding.SelectedValue.ToString) Then
                                seatGrids(dragSourceIndex).Rows.RemoveAt(seatGrids(dragSourceIndex).SelectedRows(row).Cells(2).RowIndex)
                                increasing = increasing + 1
                            Else : row = row + 1
                            End If
                        End If

                    End While
                    Exit Sub
                Else
                    ' After a drop on a panel, every selected row leaves the source panel. The
                    ' first selected row is removed each time because the selection shrinks as
                    ' rows go.
                    For i = 0 To seatGrids(dragSourceIndex).SelectedRows.Count - 1
                        seatGrids(dragSourceIndex).Rows.Remove(seatGrids(dragSourceIndex).SelectedRows(0))
                    Next i
                End If
            Else
                If dragSourceList = 1 Then
                    For i = 0 To dgList.SelectedRows.Count - 1
                        dgList.Rows.Remove(dgList.SelectedRows(0))
                    Next i
                Else
                    For i = 0 To dgNonRentalUnitList.SelectedRows.Count - 1
                        dgNonRentalUnitList.Rows.Remove(dgNonRentalUnitList.SelectedRows(0))
                    Next i
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(165840), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when panels 1 to memberCount each have a name and no two trimmed names are
    ''' equal. The first failure shows a message and returns False.
    ''' </summary>
    Private Function run_accept_input() As Boolean
        Dim names As Dictionary(Of String, String)
        Dim i As Integer
        Try
            names = New Dictionary(Of String, String)
            For i = 1 To memberCount
                ' The empty test uses the untrimmed text, while the duplicate test below uses the
                ' trimmed text.
                If seatNameBoxes(i).Text = "" Then
                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(671, Resources2.StringTable.GetString2(165844)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    run_accept_input = False
                    Exit Function
                End If
                If seatNameBoxes(i).Text <> "" Then
                    'duplicate name input
                    If Not names.ContainsValue(Trim(seatNameBoxes(i).Text)) Then
                        names.Add(Trim(seatNameBoxes(i).Text),
                               Trim(seatNameBoxes(i).Text))
                    Else
                        zaldetiaMsgBox.Show(MessageCatalog.GetMessage(672, Resources2.StringTable.GetString2(165848)) & Trim(seatNameBoxes(i).Text) & Resources2.StringTable.GetString2(165852), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        run_accept_input = False
                        Exit Function
                    End If
                End If
            Next
            run_accept_input = True
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(165856), ex.Message, "")
            run_accept_input = False
        End Try
    End Function

    ''' <summary>
    ''' Refreshes the floor combo for the new building and reads both ids. If edits are pending, the
    ''' user can save them or discard them by reloading the group. Either way, both lists are
    ''' refilled for the new building and floor.
    ''' </summary>
    Private Sub cboBuilding_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBuilding.SelectedIndexChanged
        Dim i As Integer
        Try
            If isLoaded = False Then Exit Sub
            buildingId = CInt(cboBuilding.SelectedValue)
            SalesHelpers.ShowFormattedReport(cboFloor, buildingId, False, True, False)
            floorId = CInt(cboFloor.SelectedValue)
            If btnSave.Enabled = True Then
                If zaldetiaMsgBox.Show(MessageCatalog.GetMessage(673, Resources2.StringTable.GetString2(165860)), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    ' Saving goes through btnSave_Click, so a failed name check leaves the edits
                    ' in place and Save still enabled.
                    btnSave_Click(sender, e)
                Else
                    ' Discarding clears the visible panels and reloads the saved plan, so the
                    ' lists below exclude only saved placements.
                    For i = 1 To Val(txtNoOfGroupMember.Text)
                        seatGrids(i).Rows.Clear()
                    Next i
                    Load_Seat_Plan()
                    btnSave.Enabled = False
                End If
            End If

            Fill_Group_Member(buildingId, floorId)
            Fill_Nonrental(buildingId, floorId)

        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(165864), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Same save-or-discard flow as the building handler, but the floor combo is not reloaded
    ''' first.
    ''' </summary>
    Private Sub cboFloor_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFloor.SelectedIndexChanged
        Dim i As Integer
        Try
            If isLoaded = False Then Exit Sub
            buildingId = CInt(cboBuilding.SelectedValue)
            floorId = CInt(cboFloor.SelectedValue)
            If btnSave.Enabled = True Then
                If zaldetiaMsgBox.Show(MessageCatalog.GetMessage(673, Resources2.StringTable.GetString2(165868)), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    btnSave_Click(sender, e)
                Else
                    For i = 1 To Val(txtNoOfGroupMember.Text)
                        seatGrids(i).Rows.Clear()
                    Next i
                    Load_Seat_Plan()
                    btnSave.Enabled = False
                End If
            End If
            Fill_Group_Member(buildingId, floorId)
            Fill_Nonrental(buildingId, floorId)
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(165872), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the placeholder in the four header captions with the application name.
    ''' </summary>
    Private Sub Change_Word_Base_On_Config()
        hgMain.ValuesPrimary.Heading = Replace(hgMain.ValuesPrimary.Heading, Resources2.StringTable.GetString2(165876), AppState.AppName)
        hgMain.ValuesSecondary.Heading = Replace(hgMain.ValuesSecondary.Heading, Resources2.StringTable.GetString2(165880), AppState.AppName)
        hgAllUnit.ValuesPrimary.Heading = Replace(hgAllUnit.ValuesPrimary.Heading, Resources2.StringTable.GetString2(165884), AppState.AppName)
        hgNonRentalUnit.ValuesPrimary.Heading = Replace(hgNonRentalUnit.ValuesPrimary.Heading, Resources2.StringTable.GetString2(165888), AppState.AppName)
    End Sub

    ''' <summary>
    ''' Handles units dropped onto the non-rental list from a group panel. Only the second part of
    ''' the drag text, the non-rental ids, is used. A unit from another building stops the drop
    ''' before anything is removed from the source.
    ''' </summary>
    Private Sub dgNonRentalUnitList_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles dgNonRentalUnitList.DragDrop
        Dim print As Integer
        Dim index As Integer
        Dim c As String = ""
        Dim groupInfo() As String
        Dim unitInfos() As String
        Dim unitName As String = ""
        Dim unitIds() As String
        Dim row As Integer
        Try
            If dragSourceIndex = -1 Then Exit Sub
            dragSourceList = 2
            dropTarget = 2
            c = CStr(e.Data.GetData(DataFormats.Text))
            unitIds = Split(Split(c, Resources2.StringTable.GetString2(165892))(1), Resources2.StringTable.GetString2(165896))
            ' Clearing the all-unit list selection avoids removing those rows if Cleargroup takes
            ' the list branch.
            dgList.ClearSelection()    'avoid rows selected to delete
            unitInfos = Split(dragUnitInfo, Resources2.StringTable.GetString2(165900))
            If Split(c, Resources2.StringTable.GetString2(165904))(1) <> "" Then
                For Each row In unitIds
                    groupInfo = Split(unitInfos(index), Resources2.StringTable.GetString2(165908))
                    If groupInfo(0).Equals(buildingId.ToString) = False Then
                        unitName = DatabaseModule.QueryString(Resources2.StringTable.GetString2(165912) & CStr(row) & "")
                        zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(165916) & unitName & Resources2.StringTable.GetString2(165920), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End If
                    dgNonRentalUnitList.Rows.Add()
                    print = dgNonRentalUnitList.RowCount
                    ' Non-rental rows keep 0 in cell 0 and the id in cell 1, the same layout
                    ' Fill_Nonrental produces.
                    dgNonRentalUnitList.Rows(print - 1).Cells(0).Value = 0
                    dgNonRentalUnitList.Rows(print - 1).Cells(1).Value = row
                    dgNonRentalUnitList.Rows(print - 1).Cells(2).Value = nonRentalNames(row)
                    dgNonRentalUnitList.Rows(print - 1).Cells(2).Style.ForeColor = Color.FromArgb(nonRentalColors(row))
                    dgNonRentalUnitList.Rows(print - 1).Cells(2).Style.SelectionForeColor = Color.FromArgb(nonRentalColors(row))
                    dgNonRentalUnitList.Rows(print - 1).Cells(5).Value = unitInfos(index)
                    ' When a specific floor is selected, units from other floors are added hidden.
                    If cboFloor.SelectedIndex <> 0 And groupInfo(1).Equals(cboFloor.SelectedValue.ToString) = False Then
                        dgNonRentalUnitList.Rows(print - 1).Visible = False
                    End If
                    index = index + 1
                Next row
                ' The True flag makes Cleargroup remove only non-rental rows of the current
                ' building from the source panel.
                Cleargroup(dropTarget, Split(c, Resources2.StringTable.GetString2(165924))(1), True)
                cboGroup.Enabled = False
                btnSave.Enabled = True
            End If
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(165928), ex.Message, "")
        End Try
    End Sub

    Private Sub dgNonRentalUnitList_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles dgNonRentalUnitList.DragEnter
        e.Effect = DragDropEffects.Move
    End Sub

    ''' <summary>
    ''' Starts a drag of the selected non-rental rows. Ids come from cell 1 and are put in front of
    ''' earlier ones, with their info from cell 5 kept in the same order.
    ''' </summary>
    Private Sub dgNonRentalUnitList_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgNonRentalUnitList.MouseDown
        Dim c As String = ""
        dragUnitInfo = ""
        Dim i As Integer
        Try

            If dgNonRentalUnitList.RowCount = 0 Then Exit Sub
            dragSourceIndex = -1
            dragSourceList = 2
            dgList.ClearSelection()
            For i = 0 To dgNonRentalUnitList.SelectedRows.Count - 1
                If c = "" Then
                    c = c & dgNonRentalUnitList.SelectedRows(i).Cells(1).Value
                    dragUnitInfo = dragUnitInfo & dgNonRentalUnitList.SelectedRows(i).Cells(5).Value
                Else
                    c = dgNonRentalUnitList.SelectedRows(i).Cells(1).Value & Resources2.StringTable.GetString2(165932) & c
                    dragUnitInfo = dgNonRentalUnitList.SelectedRows(i).Cells(5).Value & Resources2.StringTable.GetString2(165936) & dragUnitInfo
                End If
            Next
            ' The leading separator leaves the first part empty and puts these ids in the second
            ' part, where the panel drop handler looks for non-rental ids.
            c = Resources2.StringTable.GetString2(165940) & c
            dgNonRentalUnitList.DoDragDrop(c, DragDropEffects.Copy Or DragDropEffects.Move)
            reloadGroup = ""
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(165944), ex.Message, "")
        End Try
    End Sub
End Class
