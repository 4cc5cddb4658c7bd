' Edits per-unit channel settings for a report date in three grids (website, OTA, GDS) and writes
' them back to the database. Load fills the unit combo, lays out the grids with ChangeGridDisplay,
' then LoadGrid fills an editable column 2 and a hidden copy in column 3; any row where the two
' differ counts as a pending change. Update walks the chosen unit, or every combo unit, through
' UpdateWebsiteMngt, which saves rows and records history. The view number and date must be set
' before Load, and _bDataIsLoading and _bFormIsLoading keep programmatic changes from firing the
' check-all and combo handlers.
Imports ZALDETIA.Libraries
Imports ZALDETIA.Controls
Imports System.Data
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit

Public Class UnitAllocationForm
    ''' <summary>
    ''' Prefixed to the text passed to AppState.HandleError by every catch block in the form.
    ''' </summary>
    Private _sFormCaption As String = ""
    ''' <summary>
    ''' True while the code sets check-all boxes itself. The three CheckedChanged handlers exit
    ''' while it is set, so restoring a check-all box after a load or a click does not rewrite the
    ''' whole column.
    ''' </summary>
    Private _bDataIsLoading As Boolean
    ''' <summary>
    ''' False from the start of Load until its last line, True afterwards. The combo and cell-click
    ''' handlers exit while it is False, so the SelectedIndex = 0 set by LoadCboData does not
    ''' trigger a save prompt or a second load.
    ''' </summary>
    Private _bFormIsLoading As Boolean
    ''' <summary>
    ''' Unit ID whose data the grids currently show. The combo handler saves pending edits under
    ''' this ID, because SelectedValue already holds the new unit when the event fires.
    ''' </summary>
    Private _iOldWebSiteID As Integer
    ''' <summary>
    ''' View number. 1 to 3 give checkbox values and 4 to 6 give numeric values, and the number is
    ''' sent to the load and save queries and to the history call.
    ''' </summary>
    Private _iUnitTypeView As Integer
    ''' <summary>
    ''' Report date sent to the load and save queries, shown in the main heading, and used as both
    ''' dates of the history request.
    ''' </summary>
    Private _dNowDate As Date

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Get/Set Variable"
    ''' <summary>
    ''' Returns the view number stored by SetReportType.
    ''' </summary>
    Public Function GetReportType() As Integer
        Return _iUnitTypeView
    End Function
    ''' <summary>
    ''' Must be called before the form loads, because Load, ChangeGridDisplay and LoadGrid read the
    ''' value. At the default 0 no heading is chosen and column 2 becomes a text column.
    ''' </summary>
    Public Sub SetReportType(ByVal value As Integer)
        _iUnitTypeView = value
    End Sub
    Public Function GetReportDate() As Date
        Return _dNowDate
    End Function
    ''' <summary>
    ''' Also needed before the form loads; if it is never called, the heading and queries use the
    ''' Date type's default value.
    ''' </summary>
    Public Sub SetReportDate(ByVal value As Date)
        _dNowDate = value
    End Sub
#End Region

#Region "FUNCTIONS/SUBS"
    'change column layout when changing view
    Private Sub ChangeGridDisplay()
        ' All three grids are bound to the same query result and shaped the same way. This must
        ' run before LoadGrid, which writes to cells 2 and 3 that only exist after the insert
        ' below.
        Dim sSQLText As String = ""

        Try

            sSQLText = Resources2.StringTable.GetString2(114312)

            DatabaseModule.BindGridFromQuery(sSQLText, dgWebsite, False)
            ' Views 1 to 3 hold yes/no values and get a checkbox column; every other view gets a
            ' text column holding a number. Inserting at index 2 shifts the bound column that was
            ' at 2 to index 3.
            If _iUnitTypeView = 1 Or _iUnitTypeView = 2 Or _iUnitTypeView = 3 Then
                ' For Promo and Email And Chang Website             
                Dim operate As New DataGridViewCheckBoxColumn()
                dgWebsite.Columns.Insert(2, operate)
            Else
                Dim operate As New DataGridViewTextBoxColumn()
                dgWebsite.Columns.Insert(2, operate)
            End If
            ' The shifted bound column at index 3 is hidden. LoadGrid stores the loaded value
            ' there, and comparing it with column 2 is how ShowAlertBeforeClose and
            ' UpdateWebsiteMngt detect edits.
            dgWebsite.Columns().Item(3).Visible = False

            ' Column 2 is opened for editing row by row, for both checkbox and text columns.
            For i As Integer = 0 To dgWebsite.Rows.Count - 1
                dgWebsite.Rows(i).Cells(2).ReadOnly = False
            Next
            dgWebsite.Columns().Item(2).Width = 50
            dgWebsite.Columns().Item(1).Width = SalesHelpers.CalculateGridRemainingWidth(dgWebsite, 1, 11) 'webname
            dgWebsite.Columns().Item(1).HeaderText = Resources2.StringTable.GetString2(114316)
            ' Numeric views 4 to 6 right-align the value, give it a header text and hide the
            ' check-all box, which only applies to checkbox columns.
            If _iUnitTypeView = 4 Or _iUnitTypeView = 6 Or _iUnitTypeView = 5 Then
                dgWebsite.Columns().Item(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                dgWebsite.Columns().Item(2).HeaderText = Resources2.StringTable.GetString2(114320)
                chkAllWebsite.Visible = False
            Else
                dgWebsite.Columns().Item(2).HeaderText = ""
            End If

            ' Top puts the check-all box at the header's midpoint less 5 pixels; for example, a
            ' 24-pixel header gives Y + 12 - 5 = Y + 7. Left is 19 pixels past the width of column
            ' 1.
            chkAllWebsite.Top = dgWebsite.Location.Y + (dgWebsite.ColumnHeadersHeight) / 2 - 2.5 * 2
            chkAllWebsite.Left = dgWebsite.Location.X + dgWebsite.Columns().Item(1).Width + 19
            ' The secondary heading shows the row count followed by a resource text.
            hgWebsite.ValuesSecondary.Heading = dgWebsite.RowCount & Resources2.StringTable.GetString2(114324)


            ' The OTA grid repeats the website grid's steps with the same query, so all three
            ' grids start with the same rows.
            DatabaseModule.BindGridFromQuery(sSQLText, OtaGrid, False)
            If _iUnitTypeView = 1 Or _iUnitTypeView = 2 Or _iUnitTypeView = 3 Then
                ' For Promo and Email And Chang Website             
                Dim operate As New DataGridViewCheckBoxColumn()
                OtaGrid.Columns.Insert(2, operate)
            Else
                Dim operate As New DataGridViewTextBoxColumn()
                OtaGrid.Columns.Insert(2, operate)
            End If
            OtaGrid.Columns().Item(3).Visible = False

            For i As Integer = 0 To OtaGrid.Rows.Count - 1
                OtaGrid.Rows(i).Cells(2).ReadOnly = False
            Next
            OtaGrid.Columns().Item(2).Width = 50
            OtaGrid.Columns().Item(1).Width = SalesHelpers.CalculateGridRemainingWidth(dgWebsite, 1, 11)
            OtaGrid.Columns().Item(1).HeaderText = Resources2.StringTable.GetString2(114328)
            If _iUnitTypeView = 4 Or _iUnitTypeView = 6 Or _iUnitTypeView = 5 Then
                OtaGrid.Columns().Item(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                OtaGrid.Columns().Item(2).HeaderText = Resources2.StringTable.GetString2(114332)
                chkAllOTA.Visible = False
            Else
                OtaGrid.Columns().Item(2).HeaderText = ""
            End If

            chkAllOTA.Top = OtaGrid.Location.Y + (OtaGrid.ColumnHeadersHeight) / 2 - 2.5 * 2
            chkAllOTA.Left = OtaGrid.Location.X + OtaGrid.Columns().Item(1).Width + 19
            OtaHeaderGroup.ValuesSecondary.Heading = OtaGrid.RowCount & Resources2.StringTable.GetString2(114336)


            ' The GDS grid goes through the same steps as the other two.
            DatabaseModule.BindGridFromQuery(sSQLText, GdsGrid, False)
            If _iUnitTypeView = 1 Or _iUnitTypeView = 2 Or _iUnitTypeView = 3 Then
                ' For Promo and Email And Chang Website             
                Dim operate As New DataGridViewCheckBoxColumn()
                GdsGrid.Columns.Insert(2, operate)
            Else
                Dim operate As New DataGridViewTextBoxColumn()
                GdsGrid.Columns.Insert(2, operate)
            End If
            GdsGrid.Columns().Item(3).Visible = False

            For i As Integer = 0 To GdsGrid.Rows.Count - 1
                GdsGrid.Rows(i).Cells(2).ReadOnly = False
            Next
            GdsGrid.Columns().Item(2).Width = 50
            GdsGrid.Columns().Item(1).Width = SalesHelpers.CalculateGridRemainingWidth(dgWebsite, 1, 11)
            GdsGrid.Columns().Item(1).HeaderText = Resources2.StringTable.GetString2(114340)
            If _iUnitTypeView = 4 Or _iUnitTypeView = 6 Or _iUnitTypeView = 5 Then
                GdsGrid.Columns().Item(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                GdsGrid.Columns().Item(2).HeaderText = Resources2.StringTable.GetString2(114344)
                chkAllGDS.Visible = False
            Else
                GdsGrid.Columns().Item(2).HeaderText = ""
            End If

            chkAllGDS.Top = GdsGrid.Location.Y + (GdsGrid.ColumnHeadersHeight) / 2 - 2.5 * 2
            chkAllGDS.Left = GdsGrid.Location.X + GdsGrid.Columns().Item(1).Width + 19
            GdsHeaderGroup.ValuesSecondary.Heading = GdsGrid.RowCount & Resources2.StringTable.GetString2(114348)

        Catch ex As Exception
            AppState.HandleError(_sFormCaption & Resources2.StringTable.GetString2(114352), ex.Message, "")
        End Try
    End Sub

    'Load the Grid
    'varTypeGDS -> 1:'PROMO 2:'CHNG WEBSITE 3:'CHNG OTA 4:'BOOKING   5:'EMAIL  6:'EMAIL FORMAT
    Private Sub LoadGrid(ByVal WebSite_ID As Integer, ByVal varWebType As Integer, ByRef grid As DataGridView)
        ' Reloads column 2 and hidden column 3 of one grid for a unit and web type by matching the
        ' grid's column 0 against the procedure result's key. Because both cells get the same
        ' value, the grid shows no pending change afterwards.
        Dim sSQLText As String = ""
        Dim xTable As DataTable
        Dim xAdapter As SqlDataAdapter
        Dim xResult As DataRow
        Dim keys(0) As DataColumn
        Dim param(0) As Object

        Try
            ' Builds the procedure call as text, with the view, unit, formatted date and web type
            ' placed inline and followed by a closing resource fragment.
            sSQLText = " [zaldetia].[WebsiteManagement_LoadGrid]" &
                    " @Type = " & _iUnitTypeView &
                    ",@WebSiteID = " & WebSite_ID &
                    ",@Date = " & DateFormatting.FormatDate(CStr(_dNowDate), False, True, True) &
                    ",@WebType = " & varWebType &
                    Resources2.StringTable.GetString2(114372)

            xTable = New DataTable
            xAdapter = New SqlDataAdapter(sSQLText, AppState.DbConnection)
            xAdapter.Fill(xTable)
            ' Making the result's key column the primary key lets Rows.Find look up each grid row
            ' directly. A duplicate key in the result makes this assignment throw, which lands in
            ' the catch and leaves the grid as it was.
            keys(0) = xTable.Columns(Resources2.StringTable.GetString2(114376))
            xTable.PrimaryKey = keys

            For j As Integer = 0 To grid.Rows.Count - 1
                param(0) = grid.Rows(j).Cells(0).Value
                ' A grid row whose column 0 value has no match in the result falls to the defaults
                ' below.
                xResult = xTable.Rows.Find(param) 'first column is unitid
                If xResult IsNot Nothing Then
                    'Matching found
                    Select Case _iUnitTypeView
                        Case 1, 2, 3
                            ' For checkbox views, a stored 1 becomes True and anything else
                            ' becomes False; the same conversion fills hidden column 3.
                            grid.Rows(j).Cells(2).Value = IIf(xResult(Resources2.StringTable.GetString2(114380)) = 1, True, False)  'display
                            grid.Rows(j).Cells(3).Value = IIf(xResult(Resources2.StringTable.GetString2(114384)) = 1, True, False)
                        Case 4, 5, 6
                            ' Numeric views copy the stored values unchanged into both cells.
                            grid.Rows(j).Cells(2).Value = xResult(Resources2.StringTable.GetString2(114388)) 'display
                            grid.Rows(j).Cells(3).Value = xResult(Resources2.StringTable.GetString2(114392))
                    End Select
                Else
                    'No matching, default false
                    Select Case _iUnitTypeView
                        ' Unmatched rows get defaults: unchecked for views 1 to 3, 1 for views 4
                        ' and 7, and 0 for views 5, 6 and 8. View numbers outside these lists
                        ' leave the cells untouched.
                        Case 1, 2, 3
                            grid.Rows(j).Cells(2).Value = False
                            grid.Rows(j).Cells(3).Value = False
                        Case 4, 7
                            grid.Rows(j).Cells(2).Value = 1
                            grid.Rows(j).Cells(3).Value = 1
                        Case 5, 6, 8 'email Format
                            grid.Rows(j).Cells(2).Value = 0
                            grid.Rows(j).Cells(3).Value = 0
                    End Select
                End If
            Next

            'Detect all cell checked
            If _iUnitTypeView = 1 Or _iUnitTypeView = 2 Or _iUnitTypeView = 3 Then
                _bDataIsLoading = True 'Let not call chkAllwebsite Value Changed

                ' The check-all box for varWebType (2 website, 3 OTA, 4 GDS) is ticked only when
                ' every row is checked. An empty grid counts as all checked, since 0 equals 0
                ' rows.
                If GetTotalChecked(grid, 2) = grid.Rows.Count Then
                    If varWebType = 2 Then
                        chkAllWebsite.Checked = True
                    ElseIf varWebType = 3 Then
                        chkAllOTA.Checked = True
                    ElseIf varWebType = 4 Then
                        chkAllGDS.Checked = True
                    End If
                Else
                    If varWebType = 2 Then
                        chkAllWebsite.Checked = False
                    ElseIf varWebType = 3 Then
                        chkAllOTA.Checked = False
                    ElseIf varWebType = 4 Then
                        chkAllGDS.Checked = False
                    End If
                End If

                _bDataIsLoading = False
            End If

        Catch ex As Exception
            AppState.HandleError(_sFormCaption & Resources2.StringTable.GetString2(114396), ex.Message, "")
        Finally
            xTable = Nothing
            xAdapter = Nothing
        End Try
    End Sub

    'change the header name
    Private Sub SetHeader()
        ' Replaces a resource placeholder in the label text with AppState.AppName. The first call
        ' consumes the placeholder, so later calls find nothing to replace.
        lblUnitType.Text = Replace(lblUnitType.Text, Resources2.StringTable.GetString2(114400), AppState.AppName)
    End Sub

    'GET THE TOTAL ITEM CHECKED
    Private Function GetTotalChecked(ByVal grid As DataGridView, ByVal col As Integer) As Integer
        ' Counts rows whose cell in column col equals True; with column 2 it decides whether a
        ' check-all box should be ticked. An error part way through is reported and the count so
        ' far is returned.
        Dim iResult As Integer
        Try
            iResult = 0
            For i As Integer = 0 To grid.Rows.Count - 1
                If grid(col, i).Value() = True Then
                    iResult = iResult + 1
                End If
            Next
        Catch ex As Exception
            AppState.HandleError(_sFormCaption & Resources2.StringTable.GetString2(114404), ex.Message, "")
        End Try
        Return iResult
    End Function

    'Load combo data
    Private Sub LoadCboData()
        Dim sSQLText As String = ""
        Dim ta As DataTable
        Dim da As SqlDataAdapter

        Try
            ' Fills the unit combo from a resource query. The resulting DataTable stays as the
            ' combo's DataSource, and Update reads it later to save every unit.
            sSQLText = Resources2.StringTable.GetString2(114408)

            ta = New DataTable
            da = New SqlDataAdapter(sSQLText, AppState.DbConnection)
            da.Fill(ta)
            With cboUnitType
                .DataSource = ta
                .DisplayMember = Resources2.StringTable.GetString2(114412)
                .ValueMember = Resources2.StringTable.GetString2(114416)
                ' Selecting index 0 fires SelectedIndexChanged, which exits because Load has not
                ' yet set _bFormIsLoading.
                .SelectedIndex = 0
            End With

        Catch ex As Exception
            AppState.HandleError(_sFormCaption & Resources2.StringTable.GetString2(114420), ex.Message, "")
        End Try
    End Sub

    'updating Record
    'Single update according to unit selected in the combo Unit ID
    'All update according to all units in the combo
    Private Function Update(ByVal iUnitID As Integer, Optional ByVal isOneUpdated As Boolean = False, Optional ByVal IsUpdateDefault As Boolean = False) As Boolean
        ' Builds the list of units to save and stops at the first unit whose save fails. A
        ' positive iUnitID yields a one-row table; 0 or less uses every row of the combo's
        ' DataTable, so Update(0) from the open/close-all buttons saves each listed unit.
        Dim ta As DataTable
        Dim tr As DataRow
        Dim sResult As String = ""

        Try
            ta = New DataTable
            ta.Columns.Add(Resources2.StringTable.GetString2(114424)) 'Unit id
            ta.Columns.Add(Resources2.StringTable.GetString2(114428)) 'Unit name

            If iUnitID > 0 Then
                tr = ta.NewRow
                tr(Resources2.StringTable.GetString2(114432)) = iUnitID 'Unitid
                tr(Resources2.StringTable.GetString2(114436)) = cboUnitType.Text 'unit name
                ta.Rows.Add(tr)
            Else
                ' This is the combo's own table, so the loop below only reads from it.
                ta = DirectCast(cboUnitType.DataSource, DataTable)
            End If

            'loop according combo unit type that is Unit code or Rate code
            For i As Integer = 0 To ta.Rows.Count - 1
                ' Reads the unit ID from each row; in the one-unit case this is the ID added
                ' above.
                iUnitID = ta.Rows(i)(Resources2.StringTable.GetString2(114440)) 'unitid on combo

                ' Each unit is saved from OtaGrid under web type 3, the only group
                ' EnabledControlOnHeader can leave enabled.
                If Not UpdateWebsiteMngt(OtaGrid, iUnitID, 3, isOneUpdated, IsUpdateDefault) Then 'OTA
                    Return False
                End If
            Next
            Return True
        Catch ex As Exception
            AppState.HandleError(_sFormCaption & Resources2.StringTable.GetString2(114444), ex.Message, "")
            Return False
        End Try
    End Function

    Private Function UpdateWebsiteMngt(ByVal grid As KryptonDataGridView, ByVal iUnitID As Integer, ByVal iWebTypeID As Integer, ByVal isOneUpdated As Boolean, ByVal bIsUpdateDefault As Boolean) As Boolean
        ' Saves changed rows of one grid for one unit and web type, then records a history entry
        ' for each saved row. It also returns True when nothing is saved, including when
        ' GetItemChang reports the web type as not assignable. It returns False only after a
        ' reported error, which may leave earlier rows already written.
        Dim cmd As SqlCommand
        Dim sSQL As String
        Dim iExecResult, iWebsiteID As Integer
        Dim iStartLoop As Integer = 0
        Dim oDAL As BookingChart

        Dim sAfter As String = ""
        Dim oUDL As CrsRequestService

        Try
            oDAL = New BookingChart
            oUDL = New CrsRequestService

            'update from index 1, not from index 0
            'coz index 0 is for multi selection item
            If isOneUpdated Then
                iStartLoop = 1
            End If

            ' The grid is written only if the unit can be assigned for this web type.
            If GetItemChang(iUnitID, iWebTypeID) Then
                'loop in the modifed grid (rows is modified or update all is requested)
                For r As Integer = iStartLoop To grid.Rows.Count - 1
                    ' A row is written when its edited value differs from the hidden loaded copy,
                    ' or when either flag forces every row. VB's Or evaluates all three operands.
                    If grid.Rows(r).Cells(2).Value <> grid.Rows(r).Cells(3).Value _
                    Or bIsUpdateDefault Or isOneUpdated Then
                        sSQL = Resources2.StringTable.GetString2(114448) & _iUnitTypeView &
                               Resources2.StringTable.GetString2(114452) & iUnitID &
                               Resources2.StringTable.GetString2(114456) & iWebTypeID &
                               Resources2.StringTable.GetString2(114460) & DateFormatting.FormatDate(CStr(_dNowDate), False, True, True) &
                               Resources2.StringTable.GetString2(114464)
                        ' Val turns the query text into a number, so an empty or non-numeric
                        ' answer gives website ID 0.
                        iWebsiteID = Val(DatabaseModule.QueryString(sSQL))

                        sSQL = Resources2.StringTable.GetString2(114468) & iWebsiteID & Resources2.StringTable.GetString2(114472) & Resources2.StringTable.GetString2(114476) & grid.Rows(r).Cells(0).Value

                        ' Looks up an existing record for this website ID and the row's column 0
                        ' key; 0 or less means none was found.
                        iExecResult = Val(DatabaseModule.QueryString(sSQL))

                        ' The two statements differ in parameters. The no-record statement takes
                        ' the value, the website ID and the row key; the other takes only the
                        ' value and has the found ID appended to its text.
                        If iExecResult <= 0 Then
                            sSQL = Resources2.StringTable.GetString2(114480)
                        Else
                            sSQL = Resources2.StringTable.GetString2(114484) & iExecResult
                        End If

                        cmd = New SqlCommand
                        With cmd
                            .Parameters.Clear()
                            .Connection = AppState.DbConnection
                            .CommandType = CommandType.Text
                            .CommandText = sSQL

                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(114488), grid.Rows(r).Cells(2).Value)
                            If iExecResult <= 0 Then
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(114492), iWebsiteID)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(114496), grid.Rows(r).Cells(0).Value)
                            End If

                            .ExecuteNonQuery()
                        End With

                        'insert into history
                        sAfter = oDAL.BuildRuleCode(iWebTypeID, iUnitID)
                        oUDL.RequestBookingControlRules(_dNowDate, _dNowDate, iUnitID, _iUnitTypeView, grid.Rows(r).Cells(0).Value, "", sAfter) 'Insert into history

                    End If
                Next
            End If

            Return True

        Catch ex As Exception
            AppState.HandleError(_sFormCaption & Resources2.StringTable.GetString2(114500), ex.Message, "")
            Return False
        Finally
            oDAL = Nothing
            oUDL = Nothing
        End Try

    End Function

    'enabel or disable control based on combo unit selection
    Private Sub EnabledControlOnHeader(ByVal iUnitID As Integer)

        Try
            ' Only the OTA group can be enabled here, and only when GetItemChang allows web type 3
            ' for the unit. The website and GDS groups are disabled on every call.
            GdsHeaderGroup.Enabled = False
            hgWebsite.Enabled = False 'always lock if by unit

            If GetItemChang(iUnitID, 3) = True Then
                OtaHeaderGroup.Enabled = True
            Else
                OtaHeaderGroup.Enabled = False
            End If

            If GdsHeaderGroup.Enabled = False Then
                OtaHeaderGroup.StateCommon.Border.DrawBorders = PaletteDrawBorders.Inherit
                OtaHeaderGroup.StateCommon.HeaderPrimary.Border.DrawBorders = PaletteDrawBorders.Inherit
                OtaHeaderGroup.StateCommon.HeaderSecondary.Border.DrawBorders = PaletteDrawBorders.Inherit
            Else
                OtaHeaderGroup.StateCommon.Border.DrawBorders = PaletteDrawBorders.Top Or PaletteDrawBorders.Bottom Or PaletteDrawBorders.Left
                OtaHeaderGroup.StateCommon.HeaderPrimary.Border.DrawBorders = PaletteDrawBorders.Top Or PaletteDrawBorders.Bottom Or PaletteDrawBorders.Left
                OtaHeaderGroup.StateCommon.HeaderSecondary.Border.DrawBorders = PaletteDrawBorders.Top Or PaletteDrawBorders.Bottom Or PaletteDrawBorders.Left
            End If

            ' The website group's borders follow the OTA group's state: inherited when OTA is
            ' disabled, and top, bottom and left when it is enabled.
            If OtaHeaderGroup.Enabled = False Then
                hgWebsite.StateCommon.Border.DrawBorders = PaletteDrawBorders.Inherit
                hgWebsite.StateCommon.HeaderPrimary.Border.DrawBorders = PaletteDrawBorders.Inherit
                hgWebsite.StateCommon.HeaderSecondary.Border.DrawBorders = PaletteDrawBorders.Inherit
            Else
                hgWebsite.StateCommon.Border.DrawBorders = PaletteDrawBorders.Top Or PaletteDrawBorders.Bottom Or PaletteDrawBorders.Left
                hgWebsite.StateCommon.HeaderPrimary.Border.DrawBorders = PaletteDrawBorders.Top Or PaletteDrawBorders.Bottom Or PaletteDrawBorders.Left
                hgWebsite.StateCommon.HeaderSecondary.Border.DrawBorders = PaletteDrawBorders.Top Or PaletteDrawBorders.Bottom Or PaletteDrawBorders.Left
            End If

        Catch ex As Exception
            AppState.HandleError(_sFormCaption & Resources2.StringTable.GetString2(114504), ex.Message, "")
        End Try
    End Sub

    'Detect is whether item (electronic domain) can be assigned or not
    Private Function GetItemChang(ByVal iUnitID As Integer, ByVal colIndex As Integer) As Boolean
        ' Decides from a per-unit text field whether column 2, 3 or 4 (matching the website, OTA
        ' and GDS web types) can be assigned. Each column's flag starts False and latches True as
        ' soon as any returned row qualifies. Other column indexes return False, as does any
        ' error.
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim sSQL As String = ""
        Dim bCol4, bCol3, bCol2, flag As Boolean

        Dim sData As String

        cmd = Nothing
        dr = Nothing

        Try
            sSQL = Resources2.StringTable.GetString2(114508)

            ' With iUnitID 0 or less no unit filter is added, so every row of the base query is
            ' checked and one qualifying unit is enough. The ID is placed inline in quotes.
            If iUnitID > 0 Then
                sSQL = sSQL & " AND Unit.unitid ='" & iUnitID & "'"
            End If

            cmd = New SqlCommand
            With cmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sSQL
                dr = .ExecuteReader()
            End With

            If dr.HasRows Then
                While dr.Read()
                    sData = CStr(dr(Resources2.StringTable.GetString2(114520)))
                    ' One specific stored value is swapped for a replacement text before the
                    ' character checks.
                    If sData = Resources2.StringTable.GetString2(114524) Then
                        sData = Resources2.StringTable.GetString2(114528)
                    End If

                    ' Column 2 qualifies unless character 0 of either the row's text or
                    ' AppSettings.FeatureFlags matches its resource value.
                    If Not bCol2 Then
                        If sData.Substring(0, 1) = Resources2.StringTable.GetString2(114532) Or AppSettings.FeatureFlags.Substring(0, 1) = Resources2.StringTable.GetString2(114536) Then
                            bCol2 = False
                        Else
                            bCol2 = True
                        End If
                    End If

                    If Not bCol3 Then
                        ' Column 3 stays blocked only when, for each of positions 5, 1 and 4, the
                        ' row's text or FeatureFlags matches; any position where neither matches
                        ' makes it qualify. Both strings need at least 12 characters because
                        ' position 11 is read below, and a shorter one throws so the function
                        ' returns False.
                        If (sData.Substring(5, 1) = Resources2.StringTable.GetString2(114540) Or AppSettings.FeatureFlags.Substring(5, 1) = Resources2.StringTable.GetString2(114544)) And (sData.Substring(1, 1) = Resources2.StringTable.GetString2(114548) Or AppSettings.FeatureFlags.Substring(1, 1) = Resources2.StringTable.GetString2(114552)) And (sData.Substring(4, 1) = Resources2.StringTable.GetString2(114556) Or AppSettings.FeatureFlags.Substring(4, 1) = Resources2.StringTable.GetString2(114560)) Then
                            bCol3 = False
                        Else
                            bCol3 = True
                        End If
                    End If

                    If Not bCol4 Then
                        ' Column 4 applies the same rule to positions 8, 2, 3 and 11.
                        If (sData.Substring(8, 1) = Resources2.StringTable.GetString2(114564) Or AppSettings.FeatureFlags.Substring(8, 1) = Resources2.StringTable.GetString2(114568)) And (sData.Substring(2, 1) = Resources2.StringTable.GetString2(114572) Or AppSettings.FeatureFlags.Substring(2, 1) = Resources2.StringTable.GetString2(114576)) And (sData.Substring(3, 1) = Resources2.StringTable.GetString2(114580) Or AppSettings.FeatureFlags.Substring(3, 1) = Resources2.StringTable.GetString2(114584)) And (sData.Substring(11, 1) = Resources2.StringTable.GetString2(114588) Or AppSettings.FeatureFlags.Substring(11, 1) = Resources2.StringTable.GetString2(114592)) Then
                            bCol4 = False
                        Else
                            bCol4 = True
                        End If
                    End If
                End While
            End If
            ' The reader is closed before the Select, and the Finally closes it again if an error
            ' came first.
            dr.Close()

            Select Case colIndex
                Case 2
                    flag = bCol2
                Case 3
                    flag = bCol3
                Case 4
                    flag = bCol4
            End Select

            Return flag
        Catch ex As Exception
            AppState.HandleError(_sFormCaption & Resources2.StringTable.GetString2(114596), ex.Message, "")
            Return False
        Finally
            If dr IsNot Nothing Then dr.Close()
            dr = Nothing
            cmd = Nothing
        End Try
    End Function

    'alert before close
    Private Function ShowAlertBeforeClose() As Boolean
        ' Returns True at the first row, checked in website, OTA then GDS order, whose column 2
        ' differs from its hidden loaded copy in column 3. An error is reported and counts as no
        ' changes.
        Try
            'website
            For i As Integer = 0 To dgWebsite.Rows.Count - 1
                If dgWebsite.Rows(i).Cells(2).Value <> dgWebsite.Rows(i).Cells(3).Value Then
                    Return True
                End If
            Next

            'OTA
            For i As Integer = 0 To OtaGrid.Rows.Count - 1
                If OtaGrid.Rows(i).Cells(2).Value <> OtaGrid.Rows(i).Cells(3).Value Then
                    Return True
                End If
            Next

            'GDS
            For i As Integer = 0 To GdsGrid.Rows.Count - 1
                If GdsGrid.Rows(i).Cells(2).Value <> GdsGrid.Rows(i).Cells(3).Value Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            AppState.HandleError(_sFormCaption & Resources2.StringTable.GetString2(114600), ex.Message, "")
            Return False
        End Try
    End Function

#End Region

#Region "EVENTS"
    Private Sub WebsiteManagement_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Kept False for the whole load so the combo and cell handlers stay idle; it is set True
        ' on the last line.
        _bFormIsLoading = False
        Me.Icon = My.Forms.TapeChartForm.Icon
        Me.AllowFormChrome = AppState.allowFormChrome

        ' Views outside 1 to 6 keep the designer's heading, and the date text is still appended.
        If _iUnitTypeView = 1 Then
            hgMain.ValuesPrimary.Heading = Resources2.StringTable.GetString2(114604)
        ElseIf _iUnitTypeView = 2 Then
            hgMain.ValuesPrimary.Heading = Resources2.StringTable.GetString2(114608)
        ElseIf _iUnitTypeView = 3 Then
            hgMain.ValuesPrimary.Heading = Resources2.StringTable.GetString2(114612)
        ElseIf _iUnitTypeView = 4 Then
            hgMain.ValuesPrimary.Heading = Resources2.StringTable.GetString2(114616)
        ElseIf _iUnitTypeView = 5 Then
            hgMain.ValuesPrimary.Heading = Resources2.StringTable.GetString2(114620)
        ElseIf _iUnitTypeView = 6 Then
            hgMain.ValuesPrimary.Heading = Resources2.StringTable.GetString2(114624)
        End If
        hgMain.ValuesPrimary.Heading = hgMain.ValuesPrimary.Heading & Resources2.StringTable.GetString2(114628) & _dNowDate.Date & Resources2.StringTable.GetString2(114632)
        SetHeader()

        'Load the combo
        LoadCboData()

        ' SelectedValue is read only after LoadCboData has bound the combo and selected index 0.
        ' It becomes the unit that later edits are saved under when the combo changes.
        _iOldWebSiteID = cboUnitType.SelectedValue

        EnabledControlOnHeader(cboUnitType.SelectedValue)

        'change column layout when changing view
        ChangeGridDisplay()

        ' ChangeGridDisplay must run before these calls, because LoadGrid writes to cells 2 and 3
        ' that exist only after its column insert. Web types 2, 3 and 4 go with the website, OTA
        ' and GDS grids.
        LoadGrid(cboUnitType.SelectedValue, 2, dgWebsite)
        LoadGrid(cboUnitType.SelectedValue, 3, OtaGrid)
        LoadGrid(cboUnitType.SelectedValue, 4, GdsGrid)

        ' The close-all pair is enabled only for views 4 and 5.
        If _iUnitTypeView = 4 Or _iUnitTypeView = 5 Then
            btnCloseAll.Enabled = ButtonEnabled.Container
            btnCloseAlPromo.Enabled = ButtonEnabled.Container
        Else
            btnCloseAll.Enabled = ButtonEnabled.False
            btnCloseAlPromo.Enabled = ButtonEnabled.False
        End If

        _bFormIsLoading = True

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' With pending edits, the user may save the current unit first. AndAlso skips the prompt
        ' when nothing changed, and the form closes whatever the answer or the save result.
        If ShowAlertBeforeClose() AndAlso zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(114636), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Update(cboUnitType.SelectedValue)
        End If
        Me.Close()
    End Sub

    Private Sub btnUpdateAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateAndClose.Click
        'Update record
        If Update(cboUnitType.SelectedValue) = True Then
            zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(114640), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()
        End If
    End Sub

    'check or uncheck all
    Private Sub chkAllWebsite_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllWebsite.CheckedChanged
        Try
            If _bDataIsLoading = True Then Exit Sub      'When check all was trigered by Form_Load, False
            ' Runs only for user clicks, and passes the box's state to
            ' SalesHelpers.SetColumnChecked for column 2.
            SalesHelpers.SetColumnChecked(dgWebsite, chkAllWebsite.CheckState, 2)

        Catch ex As Exception
            AppState.HandleError(_sFormCaption & Resources2.StringTable.GetString2(114644), ex.Message, "")
        End Try
    End Sub

    Private Sub chkAllOTA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllOTA.CheckedChanged
        Try
            If _bDataIsLoading = True Then Exit Sub      'When check all was trigered by Form_Load, False
            SalesHelpers.SetColumnChecked(OtaGrid, chkAllOTA.CheckState, 2)
        Catch ex As Exception
            AppState.HandleError(_sFormCaption & Resources2.StringTable.GetString2(114648), ex.Message, "")
        End Try
    End Sub

    Private Sub chkAllGDS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllGDS.CheckedChanged
        Try
            If _bDataIsLoading = True Then Exit Sub      'When check all was trigered by Form_Load, False
            SalesHelpers.SetColumnChecked(GdsGrid, chkAllGDS.CheckState, 2)
        Catch ex As Exception
            AppState.HandleError(_sFormCaption & Resources2.StringTable.GetString2(114652), ex.Message, "")
        End Try
    End Sub

    Private Sub cboUnitType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUnitType.SelectedIndexChanged
        'op like isDataChanged in details form but in different way
        If _bFormIsLoading = False Then Exit Sub

        ' The prompt saves under _iOldWebSiteID, because SelectedValue already points at the newly
        ' chosen unit.
        If ShowAlertBeforeClose() AndAlso zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(114656), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Update(_iOldWebSiteID)
        End If

        'Direct Selected New Unit
        EnabledControlOnHeader(cboUnitType.SelectedValue)

        LoadGrid(cboUnitType.SelectedValue, 2, dgWebsite)
        LoadGrid(cboUnitType.SelectedValue, 3, OtaGrid)
        LoadGrid(cboUnitType.SelectedValue, 4, GdsGrid)
        ' Recorded last so the next change knows which unit the grids now show.
        _iOldWebSiteID = cboUnitType.SelectedValue
    End Sub

    'show checkall website/ota/gds
    Private Sub dgWebsite_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgWebsite.CellClick
        ' Row -1 is the header row, which has no value to check.
        If _bFormIsLoading = False Or e.RowIndex = -1 Then Exit Sub

        Try
            Dim ncol As Integer = e.ColumnIndex
            If ncol = 2 Then
                _bDataIsLoading = True 'Let not call chkAllwebsite Value Changed
                ' The code reads EditedFormattedValue as the state before the click. True means
                ' the row is being cleared, so the check-all box goes off. Otherwise the +1 counts
                ' this row as checked; for example, 4 of 5 rows already checked gives 5 >= 5 and
                ' ticks the box.
                If dgWebsite(2, e.RowIndex).EditedFormattedValue = True Then
                    chkAllWebsite.Checked = False
                Else
                    If GetTotalChecked(dgWebsite, 2) + 1 >= dgWebsite.Rows.Count Then
                        chkAllWebsite.Checked = True
                    Else
                        chkAllWebsite.Checked = False
                    End If
                End If

                ' Row 0 acts as a select-all row: when it is being checked, every other row is set
                ' to checked as well, and the check-all box is recomputed.
                If e.RowIndex = 0 Then
                    If dgWebsite(2, e.RowIndex).EditedFormattedValue = False Then
                        For i As Integer = 1 To dgWebsite.Rows.Count - 1
                            dgWebsite(2, i).Value = Not dgWebsite(2, e.RowIndex).EditedFormattedValue
                        Next
                        If GetTotalChecked(dgWebsite, 2) + 1 >= dgWebsite.Rows.Count Then
                            chkAllWebsite.Checked = True
                        Else
                            chkAllWebsite.Checked = False
                        End If
                    End If
                End If

                _bDataIsLoading = False
            End If

        Catch ex As Exception
            AppState.HandleError(_sFormCaption & Resources2.StringTable.GetString2(114660), ex.Message, "")
        End Try
    End Sub

    Private Sub dgWebsite_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles dgWebsite.EditingControlShowing
        ' Removing before adding keeps a reused editing control from collecting a second KeyPress
        ' handler; removing a handler that is not attached does nothing.
        RemoveHandler e.Control.KeyPress, AddressOf Form_KeyPress
        AddHandler e.Control.KeyPress, AddressOf Form_KeyPress
    End Sub

    'OTA
    Private Sub dgOTA_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles OtaGrid.CellClick
        If _bFormIsLoading = False Or e.RowIndex = -1 Then Exit Sub
        ' Unlike the website and GDS handlers, the OTA handler also ignores clicks in numeric
        ' views.
        If _iUnitTypeView <> 1 And _iUnitTypeView <> 2 And _iUnitTypeView <> 3 Then Exit Sub 'Not assignable fields

        Try
            Dim ncol As Integer = e.ColumnIndex
            If ncol = 2 Then
                _bDataIsLoading = True 'Let not call chkAllOTA Value Changed
                ' The same before-click reading and +1 count as in the website grid decide the OTA
                ' check-all box.
                If OtaGrid(2, e.RowIndex).EditedFormattedValue = True Then
                    chkAllOTA.Checked = False
                Else
                    If GetTotalChecked(OtaGrid, 2) + 1 >= OtaGrid.Rows.Count Then
                        chkAllOTA.Checked = True
                    Else
                        chkAllOTA.Checked = False
                    End If
                End If

                If e.RowIndex = 0 Then
                    If OtaGrid(2, e.RowIndex).EditedFormattedValue = False Then
                        For i As Integer = 1 To OtaGrid.Rows.Count - 1
                            OtaGrid(2, i).Value = Not OtaGrid(2, e.RowIndex).EditedFormattedValue
                        Next
                        If GetTotalChecked(OtaGrid, 2) + 1 >= OtaGrid.Rows.Count Then
                            chkAllOTA.Checked = True
                        Else
                            chkAllOTA.Checked = False
                        End If
                    End If
                End If

                _bDataIsLoading = False
            End If

        Catch ex As Exception
            AppState.HandleError(_sFormCaption & Resources2.StringTable.GetString2(114664), ex.Message, "")
        End Try
    End Sub

    Private Sub dgOTA_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles OtaGrid.EditingControlShowing
        RemoveHandler e.Control.KeyPress, AddressOf Form_KeyPress
        AddHandler e.Control.KeyPress, AddressOf Form_KeyPress
    End Sub

    'GDS
    Private Sub dgGDS_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GdsGrid.CellClick
        If _bFormIsLoading = False Or e.RowIndex = -1 Then Exit Sub

        Try
            Dim ncol As Integer = e.ColumnIndex
            If ncol = 2 Then
                _bDataIsLoading = True 'Let not call chkAllGDS Value Changed
                ' The GDS grid follows the same check-all and row 0 rules as the website grid.
                If GdsGrid(2, e.RowIndex).EditedFormattedValue = True Then
                    chkAllGDS.Checked = False
                Else
                    If GetTotalChecked(GdsGrid, 2) + 1 >= GdsGrid.Rows.Count Then
                        chkAllGDS.Checked = True
                    Else
                        chkAllGDS.Checked = False
                    End If
                End If

                If e.RowIndex = 0 Then
                    If GdsGrid(2, e.RowIndex).EditedFormattedValue = False Then
                        For i As Integer = 1 To GdsGrid.Rows.Count - 1
                            GdsGrid(2, i).Value = Not GdsGrid(2, e.RowIndex).EditedFormattedValue
                        Next
                        If GetTotalChecked(GdsGrid, 2) + 1 >= GdsGrid.Rows.Count Then
                            chkAllGDS.Checked = True
                        Else
                            chkAllGDS.Checked = False
                        End If
                    End If
                End If

                _bDataIsLoading = False
            End If

        Catch ex As Exception
            AppState.HandleError(_sFormCaption & Resources2.StringTable.GetString2(114668), ex.Message, "")
        End Try
    End Sub

    Private Sub dgGDS_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles GdsGrid.EditingControlShowing
        RemoveHandler e.Control.KeyPress, AddressOf Form_KeyPress
        AddHandler e.Control.KeyPress, AddressOf Form_KeyPress
    End Sub

    Private Sub Form_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' The typed key is marked handled, and so dropped, when SalesHelpers.IsKeyAllowedForText
        ' returns True. It receives the character and a property of the editing control read by
        ' late-bound name.
        e.Handled = SalesHelpers.IsKeyAllowedForText(e.KeyChar, CStr(CallByName(sender, Resources2.StringTable.GetString2(114672), CallType.Get)), False, False, False)
    End Sub

    Private Sub Grid_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgWebsite.CellValidated, OtaGrid.CellValidated, GdsGrid.CellValidated
        ' Only cells in column 2 of data rows are checked.
        If e.RowIndex < 0 Then
            Exit Sub
        ElseIf Not e.ColumnIndex = 2 Then
            Exit Sub
        End If

        If _iUnitTypeView = 4 Then 'BY BOOKING
            ' The booking view accepts 1 to 999. Anything else, including text that Val reads as
            ' 0, shows a message and restores the loaded value from column 3; for example, 1000 or
            ' 0 is rejected and 5 is kept.
            If Val(sender.Rows(e.RowIndex).Cells(2).Value) > 999 Or Val(sender.Rows(e.RowIndex).Cells(2).Value) <= 0 Then
                zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(114700), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                sender.Rows(e.RowIndex).Cells(2).Value = sender.Rows(e.RowIndex).Cells(3).Value
            End If
        ElseIf _iUnitTypeView = 5 Then
            ' View 5 also accepts 0, so its range is 0 to 999; views other than 4 and 5 are not
            ' checked.
            If Val(sender.Rows(e.RowIndex).Cells(2).Value) > 999 Or Val(sender.Rows(e.RowIndex).Cells(2).Value) < 0 Then
                zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(114752), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                sender.Rows(e.RowIndex).Cells(2).Value = sender.Rows(e.RowIndex).Cells(3).Value
            End If
        End If
    End Sub

#End Region

#Region "CODE SMELL: COPY & PASTE"
    Private Sub btnUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        'Update record
        If Update(cboUnitType.SelectedValue) = True Then
            zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(114780), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            LoadGrid(cboUnitType.SelectedValue, 2, dgWebsite)
            LoadGrid(cboUnitType.SelectedValue, 3, OtaGrid)
            LoadGrid(cboUnitType.SelectedValue, 4, GdsGrid)
        End If
    End Sub

    'open or close all for every unit
    Private Sub btnOpenCloseAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCloseAll.Click, btnOpenAll.Click, btnCloseAlPromo.Click, btnOpenAllPromo.Click
        Dim bIsUpdateDefault, bIsOneUpdated As Boolean
        Dim iCheckValue As Integer
        Dim sMessage As String = ""

        bIsUpdateDefault = False
        bIsOneUpdated = False
        ' The four buttons are told apart by a late-bound property compared with a resource text.
        ' Each branch sets a check value and one of two flags, either of which makes
        ' UpdateWebsiteMngt write every row; bIsOneUpdated also starts at row 1. With no match,
        ' the message is empty, the value 0 and both flags False.
        If CallByName(sender, Resources2.StringTable.GetString2(114784), CallType.Get) = Resources2.StringTable.GetString2(114788) Then
            sMessage = Resources2.StringTable.GetString2(114792) & LCase(AppState.AppName) & Resources2.StringTable.GetString2(114796)
            iCheckValue = 1
            bIsUpdateDefault = True
        ElseIf CallByName(sender, Resources2.StringTable.GetString2(114800), CallType.Get) = Resources2.StringTable.GetString2(114804) Then
            sMessage = Resources2.StringTable.GetString2(114808) & LCase(AppState.AppName) & Resources2.StringTable.GetString2(114812)
            iCheckValue = 1
            bIsOneUpdated = True
        ElseIf CallByName(sender, Resources2.StringTable.GetString2(114816), CallType.Get) = Resources2.StringTable.GetString2(114820) Then
            sMessage = Resources2.StringTable.GetString2(114824) & LCase(AppState.AppName) & Resources2.StringTable.GetString2(114828)
            iCheckValue = 0
            bIsUpdateDefault = True
        ElseIf CallByName(sender, Resources2.StringTable.GetString2(114832), CallType.Get) = Resources2.StringTable.GetString2(114836) Then
            sMessage = Resources2.StringTable.GetString2(114840) & LCase(AppState.AppName) & Resources2.StringTable.GetString2(114844)
            iCheckValue = 0
            bIsOneUpdated = True
        End If

        ' Answering No leaves the grids untouched.
        If zaldetiaMsgBox.Show(sMessage, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
            Exit Sub
        End If

        Try
            ' Column 2 of every row in all three grids is overwritten. Checkbox views take the
            ' check value, view 4 always gets 1, and views 5 and 6 always get 0, whichever button
            ' was pressed.
            For i As Integer = 0 To dgWebsite.Rows.Count - 1
                Select Case _iUnitTypeView
                    Case 1, 2, 3
                        dgWebsite.Rows(i).Cells(2).Value = IIf(iCheckValue = 1, True, False)
                    Case 4
                        dgWebsite.Rows(i).Cells(2).Value = 1
                    Case 5, 6
                        dgWebsite.Rows(i).Cells(2).Value = 0
                End Select
            Next

            For i As Integer = 0 To OtaGrid.Rows.Count - 1
                Select Case _iUnitTypeView
                    Case 1, 2, 3
                        OtaGrid.Rows(i).Cells(2).Value = IIf(iCheckValue = 1, True, False)
                    Case 4
                        OtaGrid.Rows(i).Cells(2).Value = 1
                    Case 5, 6
                        OtaGrid.Rows(i).Cells(2).Value = 0
                End Select
            Next

            For i As Integer = 0 To GdsGrid.Rows.Count - 1
                Select Case _iUnitTypeView
                    Case 1, 2, 3
                        GdsGrid.Rows(i).Cells(2).Value = IIf(iCheckValue = 1, True, False)
                    Case 4
                        GdsGrid.Rows(i).Cells(2).Value = 1
                    Case 5, 6
                        GdsGrid.Rows(i).Cells(2).Value = 0
                End Select
            Next

            ' Passing 0 saves every unit in the combo. On success the grids are reloaded for the
            ' selected unit and the message for the pressed button is shown.
            If Update(0, bIsOneUpdated, bIsUpdateDefault) Then
                LoadGrid(cboUnitType.SelectedValue, 2, dgWebsite)
                LoadGrid(cboUnitType.SelectedValue, 3, OtaGrid)
                LoadGrid(cboUnitType.SelectedValue, 4, GdsGrid)

                If CallByName(sender, Resources2.StringTable.GetString2(114848), CallType.Get) = Resources2.StringTable.GetString2(114852) Then
                    zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(114856), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ElseIf CallByName(sender, Resources2.StringTable.GetString2(114860), CallType.Get) = Resources2.StringTable.GetString2(114864) Then
                    zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(114868), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ElseIf CallByName(sender, Resources2.StringTable.GetString2(114872), CallType.Get) = Resources2.StringTable.GetString2(114876) Then
                    zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(114880), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ElseIf CallByName(sender, Resources2.StringTable.GetString2(114884), CallType.Get) = Resources2.StringTable.GetString2(114888) Then
                    zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(114892), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If

        Catch ex As Exception
            AppState.HandleError(_sFormCaption & Resources2.StringTable.GetString2(114896), ex.Message, "")
        End Try
    End Sub

    Private Sub btnCloseWebSite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCloseWebSite.Click
        ' Starts at row 1, leaving row 0 as it is, and only edits column 2; nothing is saved until
        ' an update button or the close prompt runs.
        For i As Integer = 1 To dgWebsite.Rows.Count - 1
            If _iUnitTypeView = 1 Or _iUnitTypeView = 2 Or _iUnitTypeView = 3 Then
                dgWebsite.Rows(i).Cells(2).Value = True
            ElseIf _iUnitTypeView = 4 Then
                dgWebsite.Rows(i).Cells(2).Value = 1
            ElseIf _iUnitTypeView = 5 Or _iUnitTypeView = 6 Then
                dgWebsite.Rows(i).Cells(2).Value = 0
            End If
        Next
    End Sub

    Private Sub btnCloseOTA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCloseOTA.Click
        ' The OTA rows from 1 onward get the same per-view value as the website button sets.
        For i As Integer = 1 To OtaGrid.Rows.Count - 1
            If _iUnitTypeView = 1 Or _iUnitTypeView = 2 Or _iUnitTypeView = 3 Then
                OtaGrid.Rows(i).Cells(2).Value = True
            ElseIf _iUnitTypeView = 4 Then
                OtaGrid.Rows(i).Cells(2).Value = 1
            ElseIf _iUnitTypeView = 5 Or _iUnitTypeView = 6 Then
                OtaGrid.Rows(i).Cells(2).Value = 0
            End If
        Next
    End Sub

    Private Sub btnCloseGDS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCloseGDS.Click
        ' The GDS rows from 1 onward get the same per-view value, again without saving.
        For i As Integer = 1 To GdsGrid.Rows.Count - 1
            If _iUnitTypeView = 1 Or _iUnitTypeView = 2 Or _iUnitTypeView = 3 Then
                GdsGrid.Rows(i).Cells(2).Value = True
            ElseIf _iUnitTypeView = 4 Then
                GdsGrid.Rows(i).Cells(2).Value = 1
            ElseIf _iUnitTypeView = 5 Or _iUnitTypeView = 6 Then
                GdsGrid.Rows(i).Cells(2).Value = 0
            End If
        Next
    End Sub

#End Region

End Class
