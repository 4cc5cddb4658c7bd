' Drives the tape chart's scope buttons, the blinking active-cell highlight and the flash
' inventory tab's reports and exports. The scope handler mirrors each main button onto its
' tape-chart twin and then refreshes counts, the database and the status colours. The lock button
' arms the blink by hooking LeaveCell, and StopFlicker undoes its visual and positional state. The
' export handlers each copy one of two grids into a scratch grid and hand it to a
' ReportController. The e-mail path instead builds a file name and goes through ExportGridToPdf
' and ConfigureReportPage, which export the live grid and pass the file on for mailing.
Imports ComponentFactory.Krypton.Toolkit
Imports System.Drawing.Printing
Imports zaldetiaMessageBox

Partial Public Class TapeChartForm
    Inherits KryptonForm

#Region "Class Level Functions"

#End Region


#Region "Set GUI Look and Feel"

#End Region

    ''' <summary>
    ''' Shared Click handler for the three scope buttons: entire property, current building and
    ''' current floor. It clears all six scope buttons, checks the one clicked, and maps it to a
    ''' scope code of 0, 1 or 2. Both members of the matching main and tape-chart pair are then set
    ''' checked, so the two toolbars always show the same scope.
    ''' </summary>
    Private Sub ApplyFilterSelection _
        (ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEntirePropery.Click, btnCurentBuilding.Click _
        , btnCurrentFloor.Click

        ' Holds the command text sent to DatabaseModule. It is built from the scope code, not from
        ' a button name.
        Dim ButtonClicked As String = ""
        Dim ButtonChecked As Int32 = 0

        Try
            ' Ignores clicks that arrive before the form has finished initializing, so no counts
            ' or database writes happen against a half-built form.
            If Not _isInitialized Then
                Exit Sub
            End If

            ' Every scope button on both toolbars is cleared first, so at most one scope stays
            ' checked once the sender is re-checked below.
            btnEntirePropery.Checked = ButtonCheckState.Unchecked
            btnCurentBuilding.Checked = ButtonCheckState.Unchecked
            btnCurrentFloor.Checked = ButtonCheckState.Unchecked
            btnTapeChartEntirePropery.Checked = ButtonCheckState.Unchecked
            btnTapeChartCurentBuilding.Checked = ButtonCheckState.Unchecked
            btnTapeChartCurrentFloor.Checked = ButtonCheckState.Unchecked

            ' sender is typed as Object, so this is a late-bound property set. It relies on the
            ' sender being one of the Krypton check buttons wired to this handler.
            sender.Checked = ButtonCheckState.Checked

            ' Counts are reloaded here, after the new scope is checked and before the database
            ' command runs.
            LoadFloorStatusCounts()

            ' The ElseIf chain tests the pairs in order: entire property, building, floor.
            ' Clicking current building leaves only btnCurentBuilding checked, so the second
            ' branch wins, the code becomes 1 and btnTapeChartCurentBuilding is checked to match.
            If btnEntirePropery.Checked = ButtonCheckState.Checked _
                Or btnTapeChartEntirePropery.Checked = ButtonCheckState.Checked Then

                ButtonChecked = 0

                btnEntirePropery.Checked = ButtonCheckState.Checked
                btnTapeChartEntirePropery.Checked = ButtonCheckState.Checked

            ElseIf btnCurentBuilding.Checked = ButtonCheckState.Checked _
                Or btnTapeChartCurentBuilding.Checked = ButtonCheckState.Checked Then

                ButtonChecked = 1
                btnCurentBuilding.Checked = ButtonCheckState.Checked
                btnTapeChartCurentBuilding.Checked = ButtonCheckState.Checked

            ElseIf btnCurrentFloor.Checked = ButtonCheckState.Checked _
                Or btnTapeChartCurrentFloor.Checked = ButtonCheckState.Checked Then

                ButtonChecked = 2

                btnCurrentFloor.Checked = ButtonCheckState.Checked
                btnTapeChartCurrentFloor.Checked = ButtonCheckState.Checked

            End If

            ' Joins the scope code with AppState.ClientModuleId into a single string, which
            ' ExecuteCommand runs.
            ButtonClicked = "" & ButtonChecked _
                & "" & AppState.ClientModuleId & ""

            DatabaseModule.ExecuteCommand(ButtonClicked)

            ' Colours are reapplied last, after the new scope has been saved.
            ApplyStatusColors()

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".btnEntirePropery_Click(): ", ex.Message, "")
        End Try
    End Sub

#Region "Flicker Image"
    ''' <summary>
    ''' Timer tick that alternates the active cell between a highlighted look (double border, bold,
    ''' white text) and a plain look (no border, regular, black text), which makes the cell blink
    ''' while timerFlicker runs.
    ''' </summary>
    Private Sub ToggleCellHighlight(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles timerFlicker.Tick

        ' Static keeps the phase between ticks. It starts at 0, so the first tick draws the plain
        ' look and sets it to 1, and the second tick draws the highlight.
        Static _flickerState As Integer = 0

        ' The same phase variable serves whatever cell is active. Moving the active cell does not
        ' reset the phase.
        If _flickerState = 1 Then
            _flexGrid.ActiveCell.Border(FlexCell.EdgeEnum.All) = FlexCell.LineStyleEnum.Double
            _flexGrid.ActiveCell.FontBold = True
            _flexGrid.ActiveCell.ForeColor = System.Drawing.Color.White
            _flickerState = 0
        Else
            _flexGrid.ActiveCell.Border(FlexCell.EdgeEnum.All) = FlexCell.LineStyleEnum.None
            _flexGrid.ActiveCell.FontBold = False
            _flexGrid.ActiveCell.ForeColor = System.Drawing.Color.Black
            _flickerState = 1
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Lock toggle for the tape chart grid. Checked gives a hand cursor, no context menu and the
    ''' ResetLeavingCell hook on LeaveCell. Unchecked stops the blink, restores the default cursor
    ''' and unhooks LeaveCell.
    ''' </summary>
    Private Sub ToggleGridLock _
        (ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLock.Click


        ' The image swap shows the current lock state: _iconBitmap25 when locked and _iconBitmap24
        ' when unlocked.
        If btnLock.Checked = ButtonCheckState.Checked Then
            _flexGrid.Cursor = Cursors.Hand
            _flexGrid.ContextMenuStrip = Nothing
            ViewMode = 0
            btnLock.Image = _iconBitmap25
            ' ResetLeavingCell runs on every cell exit only while locked. RemoveHandler in the
            ' Else branch detaches it, provided each unlock follows one lock.
            AddHandler _flexGrid.LeaveCell, AddressOf ResetLeavingCell
        Else

            ' StopFlicker runs before the cursor and icon change, so the blinking cell is returned
            ' to its plain look as soon as the grid is unlocked.
            StopFlicker()
            _flexGrid.Cursor = Cursors.Default
            btnLock.Image = _iconBitmap24
            RemoveHandler _flexGrid.LeaveCell, AddressOf ResetLeavingCell
        End If
    End Sub

    ''' <summary>
    ''' Turns off the blink timer and leaves the active cell in the same plain style as the timer's
    ''' off phase. It also resets ViewMode, the stored blink location and the clicked column to
    ''' their zero values.
    ''' </summary>
    Private Sub StopFlicker()
        timerFlicker.Enabled = False

        'remove the flicker effect
        _flexGrid.ActiveCell.Border(FlexCell.EdgeEnum.All) = FlexCell.LineStyleEnum.None
        _flexGrid.ActiveCell.FontBold = False
        _flexGrid.ActiveCell.ForeColor = System.Drawing.Color.Black

        ' Clearing _flickerLocation and _clickedColumn means any later code reading them sees the
        ' empty point and column 0, not the cell that was last blinking.
        ViewMode = 0
        _flickerLocation = New Point()
        _clickedColumn = 0
    End Sub

#Region "Flash View"

    ''' <summary>
    ''' Loads the availability summary only when the second page, index 1, becomes selected.
    ''' Switching back to page 0 does nothing.
    ''' </summary>
    Private Sub OnFlashTabChanged _
        (ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabFlashViewInventory.SelectedPageChanged

        If Not _isInitialized Then
            Exit Sub
        End If

        Try
            If tabFlashViewInventory.SelectedIndex = 1 Then
                ' Lets the newly selected page paint before the summary load, which can take a
                ' while, starts.
                Application.DoEvents()
                LoadAvailabilitySummary(sender, e)
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".tabFlashViewInventory_SelectedPageChanged(): ", ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Builds the availability summary into flxFlashASGrid for the chosen date range, unit type and
    ''' current-status option, reporting progress on pgBarAvailibilitySummary.
    ''' </summary>
    Private Sub LoadAvailabilitySummary _
        (ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFlashASShow.Click

        Try
            Me.Cursor = Cursors.WaitCursor

            ' Only the date parts are compared, so equal dates with different times pass. Exit Sub
            ' here still runs Finally, so the wait cursor is cleared.
            If dtpFlashASFromDate.Value.Date > dtpFlashASToDate.Value.Date Then
                zaldetiaMsgBox.Show("From Date must be less than or equal To Date", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                Exit Sub
            End If

            ' Val returns 0 for a non-numeric selected value instead of throwing, so CInt always
            ' gets a number for the unit type argument.
            _availabilityLoader.BuildReport(flxFlashASGrid _
                , dtpFlashASFromDate.Value.Date _
                , dtpFlashASToDate.Value.Date _
                , CInt(Val(cboFlashASUnitType.SelectedValue)) _
                , chkCurrentStatusAvailibility.Checked _
                , pgBarAvailibilitySummary)

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".btnFlashAS_Click(): ", ex.Message, "")
        Finally
            ' Restores the cursor on success, on validation exit and after an error.
            Me.Cursor = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' Shared HTML export for both flash pages. The visible grid is copied with its header into a
    ''' new scratch grid, and the copy is what gets exported. The live grid is never passed to
    ''' ReportController.
    ''' </summary>
    Private Sub btnFlashInvExportToHTML_Click _
        (ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFlashInvExportToHTML.Click, btnExportToHtml.Click

        Dim grdFlashGrid As FlexCell.Grid
        Dim objExportList As ReportController

        Try
            objExportList = New ReportController

            With objExportList
                .ReportKind = 5

                ' Page 0 uses flxFlashView and its single inventory date. Page 1 uses
                ' flxFlashASGrid and the summary's From date. ReportName is the tab caption with
                ' the " - Flash" suffix removed.
                If tabFlashViewInventory.SelectedIndex = 0 Then 'Unit Type available is always on Page 1
                    .ReportDate = DateFormatting.FormatDate(CStr(dtpFlashUnitTypeInvDate.Value), False, True, True)
                    .ReportName = Replace(tabFlashViewInventory.SelectedPage.Text, " - Flash", "")

                    grdFlashGrid = New FlexCell.Grid

                    ' The last argument is False for the HTML, Excel and XML exports and True for
                    ' the PDF export.
                    AppState.CopyGridWithHeader(grdFlashGrid, flxFlashView, tabFlashViewInventory.SelectedIndex, False)

                    .ReportKind = 5
                    .ExportGridToHtml(grdFlashGrid)
                Else 'Unit Type Availability Summary is always on Page 2

                    .ReportDate = DateFormatting.FormatDate(CStr(dtpFlashASFromDate.Value.Date), False, True, True)
                    .ReportName = Replace(tabFlashViewInventory.SelectedPage.Text, " - Flash", "")

                    grdFlashGrid = New FlexCell.Grid

                    AppState.CopyGridWithHeader(grdFlashGrid, flxFlashASGrid, tabFlashViewInventory.SelectedIndex, False)

                    .ReportKind = 5
                    .ExportGridToHtml(grdFlashGrid)
                End If
            End With
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".btnFlashInvExportToHTML_Click(): ", ex.Message, "")
        Finally
            objExportList = Nothing
            grdFlashGrid = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Excel export, with the same page-to-grid and page-to-date mapping as the HTML export.
    ''' ReportName is set once before the branch because both pages derive it the same way.
    ''' </summary>
    Private Sub btnFlashInvExportToExcel_Click _
        (ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFlashInvExportToExcel.Click, btnExportToExcel.Click

        Dim grdFlashGrid As FlexCell.Grid
        Dim objExportList As ReportController

        Try
            objExportList = New ReportController

            With objExportList
                .ReportKind = 5

                .ReportName = Replace(tabFlashViewInventory.SelectedPage.Text, " - Flash", "")

                If tabFlashViewInventory.SelectedIndex = 0 Then
                    .ReportDate = DateFormatting.FormatDate(CStr(dtpFlashUnitTypeInvDate.Value), False, True, True)

                    grdFlashGrid = New FlexCell.Grid

                    AppState.CopyGridWithHeader(grdFlashGrid, flxFlashView, tabFlashViewInventory.SelectedIndex, False)

                    .ExportGridToExcel(grdFlashGrid)
                Else
                    .ReportDate = DateFormatting.FormatDate(CStr(dtpFlashASFromDate.Value.Date), False, True, True)

                    grdFlashGrid = New FlexCell.Grid

                    AppState.CopyGridWithHeader(grdFlashGrid, flxFlashASGrid, tabFlashViewInventory.SelectedIndex, False)

                    .ExportGridToExcel(grdFlashGrid)

                End If
            End With
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".btnFlashInvExportToExcel_Click(): ", ex.Message, "")
        Finally
            objExportList = Nothing
            grdFlashGrid = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' PDF export through ReportController.PrintOrExportGrid. It also builds a subtitle from the
    ''' message catalog, and the header copy is made with True as its last argument.
    ''' </summary>
    Private Sub btnFlashInvExportToPDF_Click _
        (ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFlashInvExportToPDF.Click, btnExportToPDF.Click
        Dim grdFlashGrid As FlexCell.Grid
        Dim objExportList As ReportController
        Dim sReportSub As String = ""
        Dim sTitle As String = ""

        Try

            objExportList = New ReportController

            With objExportList
                .ReportKind = 5
                .ReportName = Replace(tabFlashViewInventory.SelectedPage.Text, " - Flash", "")

                If tabFlashViewInventory.SelectedIndex = 0 Then
                    ' The catalog text for message 979 may contain <<LocationType>>, which is
                    ' replaced with AppState.AppName.
                    sReportSub = MessageCatalog.foxFiles(979, "Unit Types in the")
                    sReportSub = Replace(sReportSub, "<<LocationType>>", AppState.AppName)

                    .ReportSubtitle = sReportSub
                    .ReportDate = DateFormatting.FormatDate(CStr(dtpFlashUnitTypeInvDate.Value), False, True, True)

                    grdFlashGrid = New FlexCell.Grid

                    AppState.CopyGridWithHeader(grdFlashGrid, flxFlashView, tabFlashViewInventory.SelectedIndex, True)
                    .PrintOrExportGrid(grdFlashGrid, False, 100)
                Else

                    ' Index 0 of the unit type combo selects the "All Unit Types" message (1064).
                    ' Any other index selects message 1065 with the combo text appended. Only the
                    ' 1065 text gets the <<LocationType>> substitution.
                    If cboFlashASUnitType.SelectedIndex <> 0 Then
                        sReportSub = MessageCatalog.foxFiles(1065, "Units of type - ") & cboFlashASUnitType.Text
                        sReportSub = Replace(sReportSub, "<<LocationType>>", AppState.AppName)
                    Else
                        sReportSub = MessageCatalog.foxFiles(1064, "All Unit Types")
                    End If

                    ' Both date placeholders are filled for either message. Replace leaves the
                    ' text as it is when a placeholder is absent.
                    sReportSub = Replace(sReportSub, "<<FROMDATE>>", dtpFlashASFromDate.Value)
                    sReportSub = Replace(sReportSub, "<<ENDDATE>>", dtpFlashASToDate.Value)

                    .ReportSubtitle = sReportSub
                    .ReportDate = DateFormatting.FormatDate(CStr(dtpFlashASFromDate.Value), False, True, True)

                    grdFlashGrid = New FlexCell.Grid

                    AppState.CopyGridWithHeader(grdFlashGrid, flxFlashASGrid, tabFlashViewInventory.SelectedIndex, True)
                    .PrintOrExportGrid(grdFlashGrid, False, 100)
                End If
            End With

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".btnFlashInvExportToPDF_Click(): ", ex.Message, "")
        Finally
            objExportList = Nothing
            grdFlashGrid = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Builds a timestamped PDF in the AppState.ExportFolder folder and hands it on for e-mail, so no
    ''' success box is shown.
    ''' </summary>
    Private Sub btnEmailMeAvailabilitySummary_Click _
        (ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEmailMeAvailabilitySummary.Click, btnEmailMeUnitTypeInventory.Click

        Dim PDFFile As String = ""
        Dim ReportSub As String = ""
        Dim PDFFolder As String = ""
        Dim ReportDateTime As DateTime

        Try
            ' Files go in the export folder with a trailing backslash appended, and the folder is
            ' created if it is missing, so the PDF write does not fail on a fresh install.
            PDFFolder = AppState.ExportFolder & "\"

            'Ensure directory exists
            If Not System.IO.Directory.Exists(PDFFolder) Then
                System.IO.Directory.CreateDirectory(PDFFolder)
            End If

            ' With ShowParameters on, the name includes the branch and a report date-time. That
            ' value takes its date from ReferenceDate, its time from Now, and then passes through
            ' ApplyTimeOffset. Otherwise only ReferenceDate, formatted, is used. Both tab branches
            ' build the same name in each case.
            If AppSettings.ShowParameters Then
                ' Format first turns the date and time into text using the app's patterns, and
                ' CDate parses the combined string back into a DateTime.
                ReportDateTime = CDate(Format(AppState.ReferenceDate, AppState.dateFormat) & " " & Format(Now, AppState.ShortTimePattern))
                ReportDateTime = AppState.ApplyTimeOffset(ReportDateTime)

                If tabFlashViewInventory.SelectedIndex = 0 Then 'Unit Type available is always on Page 1
                    ' The trailing Now stamp with seconds keeps repeated exports on the same
                    ' report date from overwriting each other, unless two run within the same
                    ' second.
                    PDFFile = PDFFolder & "_" & AppState.BranchName _
                        & "_" & DateFormatting.FormatDate(CStr(ReportDateTime), False, True, True) _
                        & "_" & Now.ToString("yyyy.MM.dd hh.mm.ss") & ".pdf"
                Else 'Unit Type Availability Summary is always on Page 2
                    PDFFile = PDFFolder & "_" & AppState.BranchName _
                        & "_" & DateFormatting.FormatDate(CStr(ReportDateTime), False, True, True) _
                        & "_" & Now.ToString("yyyy.MM.dd hh.mm.ss") & ".pdf"
                End If
            ElseIf tabFlashViewInventory.SelectedIndex = 0 Then 'Unit Type available is always on Page 1
                PDFFile = PDFFolder & "_" & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) _
                    & "_" & Now.ToString("yyyy.MM.dd hh.mm.ss") & ".pdf"
            Else 'Unit Type Availability Summary is always on Page 2
                PDFFile = PDFFolder & "_" & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) _
                    & "_" & Now.ToString("yyyy.MM.dd hh.mm.ss") & ".pdf"
            End If

            If Trim(PDFFile) <> "" Then
                If tabFlashViewInventory.SelectedIndex = 0 Then
                    ReportSub = MessageCatalog.foxFiles(979, "Unit Types in the")
                    ReportSub = Replace(ReportSub, "<<LocationType>>", AppState.AppName)

                    ' The live grid is passed here, not a copy. The file path goes in as the
                    ' report title and the subtitle as the grid title, and True makes
                    ' ConfigureReportPage mail the file and suppresses the success box.
                    ExportGridToPdf(flxFlashView, PDFFile, ReportSub, True)

                Else
                    If cboFlashASUnitType.SelectedIndex <> 0 Then
                        ReportSub = MessageCatalog.foxFiles(1065, "Units of type - ") & cboFlashASUnitType.Text
                        ReportSub = Replace(ReportSub, "<<LocationType>>", AppState.AppName)
                    Else
                        ReportSub = MessageCatalog.foxFiles(1064, "All Unit Types")
                    End If

                    ReportSub = Replace(ReportSub, "<<FROMDATE>>", dtpFlashASFromDate.Value)
                    ReportSub = Replace(ReportSub, "<<ENDDATE>>", dtpFlashASToDate.Value)

                    ExportGridToPdf(flxFlashASGrid, PDFFile, ReportSub, True)
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".btnEmailMeUnitTypeInventory_Click(): ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Exports ReportGrid to a PDF and returns True on success or False after logging an error.
    ''' reportTitle is used as the output path and document name, and reportCurrentGridTitle as an
    ''' extra title line.
    ''' </summary>
    Private Function ExportGridToPdf _
        (ByVal ReportGrid As FlexCell.Grid _
        , ByVal reportTitle As String _
        , ByVal reportCurrentGridTitle As String _
        , Optional ByVal EmailPDFAttachment As Boolean = False _
        ) As Boolean

        Try
            ' The fixed flags ask for headers, fixed rows and columns, colour output, grid lines
            ' and ExportingModule = True, so every PDF made through this function uses the custom
            ' sheet size in ConfigureReportPage.
            ConfigureReportPage(ReportGrid, reportTitle, reportCurrentGridTitle, EmailPDFAttachment, True, True, True, False, True, True)

            ' The completion message (catalog 1063) appears only for direct exports. In the e-mail
            ' flow the send itself is the result.
            If Not EmailPDFAttachment Then
                zaldetiaMsgBox.Show(MessageCatalog.foxFiles(1063, ""), AppState.AppTitle, MessageBoxIcon.Asterisk)
            End If

            Return True
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "", ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' XML export, with the same page-to-grid and date mapping as the HTML and Excel exports,
    ''' ending in ReportController.ExportGridToXml.
    ''' </summary>
    Private Sub ExportInventoryGrid _
        (ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFlashInvExportToXML.Click, btnExportToXml.Click

        Dim grdFlashGrid As FlexCell.Grid
        Dim objExportList As ReportController

        Try
            objExportList = New ReportController

            With objExportList
                .ReportKind = 5
                .ReportName = Replace(tabFlashViewInventory.SelectedPage.Text, " - Flash", "")

                If tabFlashViewInventory.SelectedIndex = 0 Then 'Unit Type available is always on Page 1
                    .ReportDate = DateFormatting.FormatDate(CStr(dtpFlashUnitTypeInvDate.Value), False, True, True)

                    grdFlashGrid = New FlexCell.Grid

                    AppState.CopyGridWithHeader(grdFlashGrid, flxFlashView, tabFlashViewInventory.SelectedIndex, False)

                    .ExportGridToXml(grdFlashGrid)
                Else 'Unit Type Availability Summary is always on Page 2

                    .ReportDate = DateFormatting.FormatDate(CStr(dtpFlashASFromDate.Value.Date), False, True, True)

                    grdFlashGrid = New FlexCell.Grid

                    AppState.CopyGridWithHeader(grdFlashGrid, flxFlashASGrid, tabFlashViewInventory.SelectedIndex, False)

                    .ExportGridToXml(grdFlashGrid)
                End If
            End With
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".btnFlashInvExportToXML_Click(): ", ex.Message, "")
        Finally
            objExportList = Nothing
            grdFlashGrid = Nothing
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Applies report titles and page setup to ReportGrid, writes it to a PDF named after
    ''' reportTitle and, when asked, mails that file. It returns True when it completes, or False
    ''' after logging, and it always empties ReportTitles before returning.
    ''' </summary>
    Private Function ConfigureReportPage _
        (ByVal ReportGrid As FlexCell.Grid _
        , ByVal reportTitle As String _
        , ByVal reportCurrentGridTitle As String _
        , ByVal EmailPDFAttachment As Boolean _
        , Optional ByVal bReportHeaders As Boolean = True _
        , Optional ByVal PrintFixedColumn As Boolean = True _
        , Optional ByVal PrintFixedRow As Boolean = True _
        , Optional ByVal MonochromeView As Boolean = False _
        , Optional ByVal PrintGridLines As Boolean = True _
        , Optional ByVal ExportingModule As Boolean = False _
        ) As Boolean

        Try
            With ReportGrid
                ' Titles are appended to the grid's own collection and cleared in Finally, even on
                ' failure. Without that clear, each e-mail of the on-screen grid passed in from
                ' btnEmailMeAvailabilitySummary_Click would stack another header block onto the next report.
                If bReportHeaders Then
                    'Add Header information for this report
                    .ReportTitles.Add(New FlexCell.ReportTitle(AppState.headerText1, New Font("Ariel", 14, FontStyle.Bold), HorizontalAlignment.Left, Color.Black, True, 0))
                    .ReportTitles.Add(New FlexCell.ReportTitle(AppState.CurrentUser, New Font("Ariel", 11, FontStyle.Bold), HorizontalAlignment.Left, Color.Black, True, 0))
                    .ReportTitles.Add(New FlexCell.ReportTitle(AppState.ContactInfo, New Font("Ariel", 11, FontStyle.Bold), HorizontalAlignment.Left, Color.Black, True, 0))
                    .ReportTitles.Add(New FlexCell.ReportTitle(AppState.CurrentModule, New Font("Ariel", 11, FontStyle.Bold), HorizontalAlignment.Left, Color.Black, True, 0))
                    .ReportTitles.Add(New FlexCell.ReportTitle(Space(50), New Font("Ariel", 11, FontStyle.Regular), HorizontalAlignment.Left, Color.Black, True, 0))

                    ' These indexes point into the header block just added. They are correct only
                    ' because Finally empties ReportTitles after every report, so the collection
                    ' starts empty each time.
                    .ReportTitles.Item(2).AlignTo = FlexCell.AlignToEnum.ReportTitle
                    .ReportTitles.Item(3).AlignTo = FlexCell.AlignToEnum.ReportTitle
                    .ReportTitles.Item(4).AlignTo = FlexCell.AlignToEnum.ReportTitle
                End If

                ' An empty grid title adds no extra lines. A non-empty one adds a bold line
                ' followed by a blank spacer line of 50 spaces.
                If reportCurrentGridTitle <> "" Then
                    'Add Header information for this report
                    .ReportTitles.Add(New FlexCell.ReportTitle(reportCurrentGridTitle, New Font("Ariel", 10, FontStyle.Bold), HorizontalAlignment.Left, Color.Black, True, 0))
                    .ReportTitles.Add(New FlexCell.ReportTitle(Space(50), New Font("Ariel", 10, FontStyle.Regular), HorizontalAlignment.Left, Color.Black, True, 0))

                End If

                ' Margins and the footer are set on every call, overwriting whatever page setup
                ' the grid had before.
                .PageSetup.BottomMargin = 2.5
                .PageSetup.TopMargin = 2
                .PageSetup.LeftMargin = 2
                .PageSetup.RightMargin = 2
                .PageSetup.LeftFooter = AppState.SoftwareDeveloper
                .PageSetup.LeftFooterFont = New Font("Ariel", 7, FontStyle.Regular)

                ' Each Boolean option is copied straight into the matching page setup flag.
                .PageSetup.PrintFixedColumn = IIf(PrintFixedColumn = True, True, False)
                .PageSetup.PrintFixedRow = IIf(PrintFixedRow = True, True, False)
                .PageSetup.BlackAndWhite = IIf(MonochromeView = True, True, False)

                .PageSetup.PrintGridLines = IIf(PrintGridLines = True, True, False)
                ' The document name doubles as the PDF output path below. The e-mail caller relies
                ' on this by passing the full file path as reportTitle.
                .PageSetup.DocumentName = reportTitle

                If ExportingModule Then
                    ' PaperSize dimensions are in hundredths of an inch, so this sheet is 16 by 10
                    ' inches, despite its "Letter" label.
                    Dim myCustomSheetSize As New PaperSize("Letter", 1600, 1000)
                    .PageSetup.PaperSize = myCustomSheetSize
                End If
                ' The PDF is written to the path held in DocumentName. The string produced by
                ' ToString is not used.
                .ExportToPDF(.PageSetup.DocumentName).ToString()

            End With
            'Code returns back to calling module
            'The calling module can then Email the PDF file or Print it

            If EmailPDFAttachment = True Then
                'File has been created and it is ready for email with attachment
                If System.IO.File.Exists(reportTitle) Then
                    'Attachment exists -- Email Me page

                    _chartRenderer.SendNotificationEmail(reportCurrentGridTitle, "", AppState.StatusBarText, reportTitle)

                End If
            End If

            ' The file is mailed only when EmailPDFAttachment is set and the file exists at
            ' reportTitle after the export. Otherwise the function returns True without sending
            ' anything.
            Return True
        Catch ex As Exception

            'Handle general errors
            AppState.HandleError(_errorPrefix & ".ReportingFiles(): ", ex.Message, "")
            Return False

        Finally
            'Always go here.  Clean up
            'Clear the titles used for the report just created

            ReportGrid.ReportTitles.Clear()

        End Try
    End Function


End Class
