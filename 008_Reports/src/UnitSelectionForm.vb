' Shows a modal grid of records from a filtered query and lets the user assign a unit to each row
' through a combo box laid over the clicked unit-name cell. SelectUnit stores its arguments and
' opens the form, whose Load handler fills the grid. Clicking column 3 rebuilds the combo's
' choices from that row's hidden dates. OK runs ValidateUnits and, only if it passes, fills
' mUnitMap from column 0 to column 7 and reports confirmation. The mbReady flag keeps combo change
' events from writing into the grid while the combo is being loaded or set from code.
Imports ZALDETIA.Data
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.Odbc


Public Class UnitSelectionForm
    ''' <summary>
    ''' Prefix for every error source passed to AppState.HandleError, followed by a per-method
    ''' string-table entry.
    ''' </summary>
    Private mstrSource As String = Resources2.StringTable.GetString2(142156)
    ''' <summary>
    ''' Set to True only in btnOK_Click after validation succeeds; SelectUnit returns it once the
    ''' dialog closes.
    ''' </summary>
    Private mbConfirmed As Boolean
    ''' <summary>
    ''' Guard flag: cboUnitName_SelectedIndexChanged ignores events while it is False.
    ''' </summary>
    Private mbReady As Boolean
    Private miRecordID As Integer
    Private mstrFilter As String
    Private mdtBegin As Date
    Private mdtFinish As Date
    ''' <summary>
    ''' Keyed by the column 0 value with the column 7 unit ID as the value. InitList replaces it on
    ''' every Load, so a map passed to SetUnitMap before the dialog opens is discarded.
    ''' </summary>
    Private mUnitMap As Dictionary(Of Integer, Integer)
    '#################################################
    Public Function GetUnitMap() As Dictionary(Of Integer, Integer)
        ' Returns the live dictionary, which is filled only by a confirmed OK.
        Return mUnitMap
    End Function
    '#################################################
    Public Sub SetUnitMap(ByVal value As Dictionary(Of Integer, Integer))
        mUnitMap = value
    End Sub
    '#################################################
    Public Function SelectUnit(ByVal iRecordID As Integer, ByVal strFilter As String) As Boolean 'true if the selection was confirmed
        miRecordID = iRecordID
        mstrFilter = strFilter
        ' ShowDialog blocks until the form closes, so mbConfirmed is read after OK or close has
        ' run.
        Me.ShowDialog()
        Return mbConfirmed
    End Function
    '#################################################
    Private Sub InitList()
        mUnitMap = New Dictionary(Of Integer, Integer)
        LoadGrid()
    End Sub
    '#################################################
    Private Sub LoadGrid()
        Dim strSQL As String
        Try

            ' The caller's filter is inserted verbatim between two fixed query fragments.
            strSQL = Resources2.StringTable.GetString2(142160) & mstrFilter &
                  Resources2.StringTable.GetString2(142164)
            DatabaseModule.BindGridFromQuery(strSQL, dgList, False)

            With dgList
                ' Hidden columns are still read later: 4 and 5 hold the row's start and end dates,
                ' 6 an ID passed to the loader, and 7 the chosen unit ID.
                .Columns(7).Visible = False
                .Columns(4).Visible = False
                .Columns(5).Visible = False
                .Columns(6).Visible = False
                .Columns(1).Width = 100
                .Columns(2).Width = 125
                ' Column 3 takes whatever width columns up to 7 leave free.
                .Columns(3).Width = SalesHelpers.CalculateGridRemainingWidth(dgList, 3, 7)
                ' Each header is a template whose placeholder token is replaced case-sensitively.
                .Columns(1).HeaderText = Replace(Resources2.StringTable.GetString2(142168), Resources2.StringTable.GetString2(142172), AppState.AppName, , , CompareMethod.Binary)
                .Columns(2).HeaderText = Replace(Resources2.StringTable.GetString2(142176), Resources2.StringTable.GetString2(142180), AppState.MessageTokenOne, , , CompareMethod.Binary)
                .Columns(3).HeaderText = Replace(Resources2.StringTable.GetString2(142184), Resources2.StringTable.GetString2(142188), AppState.AppName, , , CompareMethod.Binary)
                ' The secondary heading shows the row count followed by localized text.
                hgMain.ValuesSecondary.Heading = CStr(.RowCount) & Localizer.GetText(105, Resources2.StringTable.GetString2(142192))
            End With
        Catch ex As Exception
            AppState.HandleError(mstrSource & Resources2.StringTable.GetString2(142196), ex.Message, "")
        End Try
    End Sub
    '#################################################
    Private Sub LoadUnitCombo()
        Dim paramDic As Dictionary(Of String, String)
        Dim dtStart As Date
        Dim dtEnd As Date
        Dim iUnitID As Integer
        Dim loader As CheckInInfoLoader
        Dim strSQL As String
        strSQL = ""
        Try
            loader = New CheckInInfoLoader
            ' A cell that does not convert to a date throws here and is caught below, which leaves
            ' mbReady False.
            dtStart = dgList.CurrentRow.Cells(4).Value
            dtEnd = dgList.CurrentRow.Cells(5).Value
            iUnitID = Val(dgList.CurrentRow.Cells(6).Value)
            ' Kept False while the combo is rebound so the selection changes caused by binding do
            ' not overwrite the grid row.
            mbReady = False

            ' The query bound below begins with whatever strSQL holds after this call.
            loader.BuildReportQuery(dtStart.Date, dtEnd.Date, iUnitID, 0, 0, cboUnitName, 2, dtStart, dtEnd, 0, Resources2.StringTable.GetString2(142200), False, strSQL, 0)

            Dim strUnitIDs As String = ""
            ' Collects positive column-7 IDs from every other row. For example, rows holding 12, 0
            ' and 15 with row 1 current give "12", the separator, then "15"; the zero row is
            ' skipped.
            For x As Integer = 0 To dgList.Rows.Count - 1
                If dgList.CurrentRow.Index <> x Then
                    If Val(dgList.Rows.Item(x).Cells(7).Value) > 0 Then
                        If strUnitIDs = "" Then
                            strUnitIDs = dgList.Rows.Item(x).Cells(7).Value
                        Else
                            strUnitIDs = strUnitIDs & Resources2.StringTable.GetString2(142204) & dgList.Rows.Item(x).Cells(7).Value
                        End If
                    End If
                End If
            Next
            ' The extra clause is appended only when at least one other row has a unit, so it
            ' never gets an empty ID list.
            If strUnitIDs <> "" Then
                strSQL = strSQL &
                        Resources2.StringTable.GetString2(142208) &
                        strUnitIDs &
                        Resources2.StringTable.GetString2(142212)
            End If

            strSQL = strSQL & Resources2.StringTable.GetString2(142216)

            paramDic = New Dictionary(Of String, String)
            paramDic.Clear()
            paramDic.Add(Resources2.StringTable.GetString2(142220), DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True))
            paramDic.Add(Resources2.StringTable.GetString2(142224), AppState.ReportHeading)
            paramDic.Add(Resources2.StringTable.GetString2(142228), DateFormatting.FormatDateRange(dtStart, dtStart))
            paramDic.Add(Resources2.StringTable.GetString2(142232), DateFormatting.FormatDateRange(dtEnd, dtEnd))
            paramDic.Add(Resources2.StringTable.GetString2(142236), DateFormatting.FormatDate(dtStart, False, True, True))
            ' The last date parameter is one day before the end date, for example an end on the
            ' 10th gives the 9th.
            paramDic.Add(Resources2.StringTable.GetString2(142240), DateFormatting.FormatDate(dtEnd.AddDays(-1), False, True, True))

            DatabaseModule.BindLookupWithParameters(strSQL, cboUnitName, paramDic, False, False)
            ' Reached only when loading succeeds, so a failed load leaves change events blocked.
            mbReady = True
        Catch ex As Exception
            AppState.HandleError(mstrSource & Resources2.StringTable.GetString2(142244), ex.Message, "")
        Finally
            loader = Nothing
        End Try
    End Sub
    '#################################################
    Private Function ValidateUnits() As Boolean
        Dim iRow As Integer = 0
        Dim iNext As Integer = 0
        Dim loader As CheckInInfoLoader
        Dim strMsg As String = ""
        ' First pass: any row whose column 7 evaluates to 0, including an empty cell, stops
        ' validation with a message.
        For iRow = 0 To dgList.RowCount - 1
            If Val(dgList.Item(7, iRow).Value) = 0 Then
                strMsg = Localizer.GetText(483, Resources2.StringTable.GetString2(142248))
                strMsg = Replace(strMsg, Resources2.StringTable.GetString2(142252), LCase(AppState.AppName), , , CompareMethod.Binary)
                zaldetiaMsgBox.Show(strMsg, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Return False
            End If
        Next
        ' Pairwise comparison of every row against each later row; the first duplicate unit ID
        ' stops validation. The first pass guarantees all compared IDs are nonzero.
        For iRow = 0 To dgList.RowCount - 1
            For iNext = iRow + 1 To dgList.RowCount - 1
                If Val(dgList.Item(7, iRow).Value) = Val(dgList.Item(7, iNext).Value) Then
                    strMsg = Localizer.GetText(175, Resources2.StringTable.GetString2(142256))
                    strMsg = Replace(strMsg, Resources2.StringTable.GetString2(142260), LCase(AppState.AppName), , , CompareMethod.Binary)
                    zaldetiaMsgBox.Show(strMsg, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    Return False
                End If
            Next
        Next
        Dim strClosedUnits As String = ""
        ' Runs only when ConfigValue34 is 0. Each row's named cell is inserted into a lookup
        ' query, and rows whose lookup returns 0 are collected.
        If AppState.ConfigValue34 = 0 Then
            For iRow = 0 To dgList.RowCount - 1
                If Val(dgList.Item(7, iRow).Value) > 0 Then
                    If DatabaseModule.QueryInt(Resources2.StringTable.GetString2(142264), Resources2.StringTable.GetString2(142268) & dgList.Rows(iRow).Cells(Resources2.StringTable.GetString2(142272)).Value & Resources2.StringTable.GetString2(142276)) = 0 Then
                        strClosedUnits = strClosedUnits & Resources2.StringTable.GetString2(142280) & dgList.Rows(iRow).Cells(Resources2.StringTable.GetString2(142284)).Value & Resources2.StringTable.GetString2(142288)
                    End If
                End If
            Next
            If strClosedUnits <> "" Then
                ' Drops the final character of the accumulated text before wrapping it for the
                ' message.
                strClosedUnits = Resources2.StringTable.GetString2(142292) & Mid(strClosedUnits, 1, Len(strClosedUnits) - 1) & Resources2.StringTable.GetString2(142296)
                zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(142300) & strClosedUnits & Resources2.StringTable.GetString2(142304), AppState.AppTitle, MessageBoxIcon.Stop)
                Return False
            End If
        End If
        loader = Nothing
        loader = New CheckInInfoLoader

        For iRow = 0 To dgList.Rows.Count - 1
            ' Only rows whose formatted start date sorts before the formatted reference date get
            ' the ValidateNoOverlap check. A failure returns False without a message from this
            ' method.
            If DateFormatting.FormatDate(dgList.Rows(iRow).Cells(4).Value, False, True, True) < DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) AndAlso Not loader.ValidateNoOverlap(dgList.Rows(iRow).Cells(7).Value, -1, dgList.Rows(iRow).Cells(4).Value, dgList.Rows(iRow).Cells(5).Value) Then
                Return False
            End If
        Next

        loader = Nothing
        Return True
    End Function
    '#################################################
    Private Sub UnitSelectionForm_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub
    '#################################################
    Private Sub UnitSelectionForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Reuses the icon of the TapeChartForm default instance.
        Me.Icon = CType(My.Forms.TapeChartForm, System.Windows.Forms.Form).Icon
        AllowFormChrome = AppState.allowFormChrome
        SetCaptions()
        ' Change events stay blocked while the grid is first loaded.
        mbReady = False
        InitList()
        mbReady = True
    End Sub
    '#################################################
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If ValidateUnits() = False Then Exit Sub
        ' The map is rebuilt from scratch on each confirmed OK. Add throws if two rows share the
        ' same column 0 value.
        mUnitMap.Clear()
        For x As Integer = 0 To dgList.RowCount - 1
            mUnitMap.Add(Val(dgList.Item(0, x).Value), Val(dgList.Item(7, x).Value))
        Next x
        mbConfirmed = True
        Me.Close()
    End Sub
    '#################################################
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Only clears the flag; SelectUnit then returns False when the dialog closes.
        mbConfirmed = False
    End Sub
    '#################################################
    Private Sub dgList_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellClick
        Dim rectCell As Rectangle
        Try
            ' The combo is hidden on any click and shown again only for column 3.
            cboUnitName.Visible = False
            If dgList.CurrentRow.Index = -1 Then Exit Sub
            If dgList.CurrentCell.ColumnIndex = 3 Then
                rectCell = dgList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False)
                ' Cell rectangles are relative to the grid, so the grid's Left and Top are added
                ' to place the combo in the form's coordinates.
                cboUnitName.Location = New Point(dgList.Left + rectCell.X, dgList.Top + rectCell.Y)
                cboUnitName.Width = rectCell.Width
                cboUnitName.Visible = True
                LoadUnitCombo()
                ' Saves the flag, which is False if LoadUnitCombo failed, and restores it after
                ' setting Text. This stops the existing cell text from being written back as a new
                ' selection.
                Dim bLoaded As Boolean = mbReady
                mbReady = False
                cboUnitName.Text = dgList.CurrentRow.Cells(3).Value
                mbReady = bLoaded
            End If
        Catch ex As Exception
            AppState.HandleError(mstrSource & Resources2.StringTable.GetString2(142308), ex.Message, "")
        End Try
    End Sub
    '#################################################
    Private Sub dgList_ColumnHeaderMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgList.ColumnHeaderMouseClick
        ' Sorting moves rows, so the overlaid combo would no longer match its cell.
        cboUnitName.Visible = False
    End Sub
    '#################################################
    Private Sub dgList_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles dgList.Scroll
        ' Scrolling moves the cell away from the combo's fixed position.
        cboUnitName.Visible = False
    End Sub
    '#################################################
    Private Sub cboUnitName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUnitName.SelectedIndexChanged
        If mbReady = False Then Exit Sub
        ' Stores the selected unit ID in hidden column 7 and its display text in column 3.
        dgList.CurrentRow.Cells(7).Value = cboUnitName.SelectedValue
        dgList.CurrentRow.Cells(3).Value = cboUnitName.Text
    End Sub
    '#################################################
    Private Sub SetCaptions()
        Try
            ' Replaces a token in the designer heading with the lower-case application name.
            hgMain.ValuesPrimary.Heading = hgMain.ValuesPrimary.Heading.Replace(Resources2.StringTable.GetString2(142312), LCase(AppState.AppName))
        Catch ex As Exception
            AppState.HandleError(mstrSource & Resources2.StringTable.GetString2(142316), ex.Message, "")
        End Try
    End Sub
    '#################################################
End Class
