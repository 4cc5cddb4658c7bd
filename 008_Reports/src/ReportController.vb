' Fills ReportDocument templates and Grid reports with application, customer and payment data, and
' writes them out as PDF, Excel, HTML or XML files or sends them to a printer. Callers first set
' the public properties: report kind, report name, date text, subtitle, suffix, margins, and the
' ReportDocument used for toolbar exports. The export methods read these fields to build file
' names, and ReportsPath turns the report kind into a subfolder. Most database helpers read
' through a SqlDataReader on the shared AppState.DbConnection and close it in Finally. Most
' methods catch their own exceptions and pass them to AppState.HandleError instead of rethrowing.
Imports System.IO
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.Windows.Forms
Imports FlexCell
Imports Reports.ResourceStrings.StringTable

Public Class ReportController

    ''' <summary>
    ''' _sModule prefixes the error context that LoadRecordStatus, ReportsPath, ExportReportFile and
    ''' several database helpers pass to AppState.HandleError; the layout and grid export methods
    ''' prefix with Me.ToString instead.
    ''' </summary>
    Dim _sModule As String = GetString2(266112)
    ''' <summary>
    ''' _ReportType, set through ReportKind, selects the subfolder in ReportsPath and the
    ''' document-name prefix in the print branch of PrintOrExportGrid. It also decides whether kind
    ''' 4 repeats the fixed row in PDF exports.
    ''' </summary>
    Dim _ReportType As Integer
    ''' <summary>
    ''' _rdSetup is the report that ExportReportToFolder exports when the replaced toolbar button is
    ''' clicked, so ReportDocument has to be set before that button can do anything.
    ''' </summary>
    Dim _rdSetup As ReportDocument
    ''' <summary>
    ''' _sReport goes into every generated export file name, after the branch name where one is used
    ''' and before the date part.
    ''' </summary>
    Dim _sReport As String = ""
    Dim _sSuffix As String = ""
    ''' <summary>
    ''' _sFilename is read and written through ReportDate. The export methods reshape it into the
    ''' date part of file names, and the print branch of PrintOrExportGrid reformats it according to
    ''' the report kind.
    ''' </summary>
    Dim _sFilename As String = ""
    ''' <summary>
    ''' _sSubTitle reaches ExportGridPDF as its title argument through PrintOrExportGrid; an empty
    ''' value adds no title lines.
    ''' </summary>
    Dim _sSubTitle As String = ""
    ''' <summary>
    ''' The four margins are read only by ExportGridPDF, which copies them into the grid's
    ''' PageSetup; SetPageMargins takes its own arguments instead and never uses these fields.
    ''' </summary>
    Dim _MarginLeft As Integer = 0
    Dim _MarginRight As Integer = 0
    Dim _MarginTop As Integer = 0
    Dim _MarginBottom As Integer = 0

    ''' <summary>
    ''' FileSuffix is read only by ExportReportToFolder, which inserts it with a separator after the
    ''' report name when it is not empty.
    ''' </summary>
    Public Property FileSuffix() As String
        Get
            Return _sSuffix
        End Get
        Set(ByVal value As String)
            _sSuffix = value
        End Set
    End Property

    ''' <summary>
    ''' ReportKind is a plain integer with no range check. Kinds 1 to 17 get a subfolder in
    ''' ReportsPath, and any other value, including the default 0, leaves the base folder unchanged.
    ''' </summary>
    Public Property ReportKind() As Integer
        Get
            Return _ReportType
        End Get
        Set(ByVal value As Integer)
            _ReportType = value
        End Set
    End Property

    Public Property ReportName() As String
        Get
            Return _sReport
        End Get
        Set(ByVal value As String)
            _sReport = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this property gives the toolbar button added by ReplaceToolbarButtons the report it
    ''' exports.
    ''' </summary>
    Public Property ReportDocument() As ReportDocument
        Get
            Return _rdSetup
        End Get
        Set(ByVal value As ReportDocument)
            _rdSetup = value
        End Set
    End Property

    ''' <summary>
    ''' ReportDate reads and writes _sFilename, the text that the exporters turn into the date part
    ''' of a file name.
    ''' </summary>
    Public Property ReportDate() As String
        Get
            Return _sFilename
        End Get
        Set(ByVal value As String)
            _sFilename = value
        End Set
    End Property

    Public Property ReportSubtitle() As String
        Get
            Return _sSubTitle
        End Get
        Set(ByVal value As String)
            _sSubTitle = value
        End Set
    End Property

    ''' <summary>
    ''' The margin properties only store values; they take effect when ExportGridPDF copies them
    ''' into gReport.PageSetup on each PDF export or print.
    ''' </summary>
    Public Property LeftMargin() As Integer
        Get
            Return _MarginLeft
        End Get
        Set(ByVal value As Integer)
            _MarginLeft = value
        End Set
    End Property

    Public Property RightMargin() As Integer
        Get
            Return _MarginRight
        End Get
        Set(ByVal value As Integer)
            _MarginRight = value
        End Set
    End Property

    Public Property TopMargin() As Integer
        Get
            Return _MarginTop
        End Get
        Set(ByVal value As Integer)
            _MarginTop = value
        End Set
    End Property

    Public Property BottomMargin() As Integer
        Get
            Return _MarginBottom
        End Get
        Set(ByVal value As Integer)
            _MarginBottom = value
        End Set
    End Property

    ''' <summary>
    ''' Looks up a report object by name and returns it cast to TextObject, or Nothing when the
    ''' object has another type. Callers in this class use the result at once, so a type mismatch
    ''' becomes a NullReferenceException inside their own Try blocks and gets logged there. The
    ''' ByRef parameters are only read, never reassigned.
    ''' </summary>
    Public Function FindTextObject(ByRef stgObject As String, ByRef rptDoc As ReportDocument) As TextObject
        If TypeOf rptDoc.ReportDefinition.ReportObjects(stgObject) Is TextObject Then
            Dim txtobjbx As TextObject
            txtobjbx = CType(rptDoc.ReportDefinition.ReportObjects(stgObject), TextObject)
            FindTextObject = txtobjbx
        Else
            FindTextObject = Nothing
        End If
    End Function

    ''' <summary>
    ''' Same lookup-and-cast pattern as FindTextObject, but for FieldObject; SetNumericDecimals
    ''' relies on it to reach the field's number format.
    ''' </summary>
    Public Function FindFieldObject(ByVal stgObject As String, ByRef rptDoc As ReportDocument) As FieldObject
        If TypeOf rptDoc.ReportDefinition.ReportObjects(stgObject) Is FieldObject Then
            Dim txtoField As FieldObject
            txtoField = CType(rptDoc.ReportDefinition.ReportObjects(stgObject), FieldObject)
            FindFieldObject = txtoField
        Else
            FindFieldObject = Nothing
        End If
    End Function

    ''' <summary>
    ''' Same lookup-and-cast pattern, returning Nothing unless the named object is a
    ''' BlobFieldObject.
    ''' </summary>
    Public Function FindBlobFieldObject(ByVal stgObject As String, ByRef rptDoc As ReportDocument) As BlobFieldObject
        If TypeOf rptDoc.ReportDefinition.ReportObjects(stgObject) Is BlobFieldObject Then
            Dim txtoField As BlobFieldObject
            txtoField = CType(rptDoc.ReportDefinition.ReportObjects(stgObject), BlobFieldObject)
            FindBlobFieldObject = txtoField
        Else
            FindBlobFieldObject = Nothing
        End If
    End Function

    ''' <summary>
    ''' Same lookup-and-cast pattern for LineObject; any other object type yields Nothing.
    ''' </summary>
    Public Function FindLineObject(ByVal stgObject As String, ByRef rptDoc As ReportDocument) As LineObject
        If TypeOf rptDoc.ReportDefinition.ReportObjects(stgObject) Is LineObject Then
            Dim txtoField As LineObject
            txtoField = CType(rptDoc.ReportDefinition.ReportObjects(stgObject), LineObject)
            FindLineObject = txtoField
        Else
            FindLineObject = Nothing
        End If
    End Function

    ''' <summary>
    ''' Same lookup-and-cast pattern for BoxObject; any other object type yields Nothing.
    ''' </summary>
    Public Function FindBoxObject(ByVal stgObject As String, ByRef rptDoc As ReportDocument) As BoxObject
        If TypeOf rptDoc.ReportDefinition.ReportObjects(stgObject) Is BoxObject Then
            Dim txtoField As BoxObject
            txtoField = CType(rptDoc.ReportDefinition.ReportObjects(stgObject), BoxObject)
            FindBoxObject = txtoField
        Else
            FindBoxObject = Nothing
        End If
    End Function

    ''' <summary>
    ''' Same lookup-and-cast pattern for DrawingObject; any other object type yields Nothing.
    ''' </summary>
    Public Function FindDrawingObject(ByVal stgObject As String, ByRef rptDoc As ReportDocument) As DrawingObject
        If TypeOf rptDoc.ReportDefinition.ReportObjects(stgObject) Is DrawingObject Then
            Dim txtoField As DrawingObject
            txtoField = CType(rptDoc.ReportDefinition.ReportObjects(stgObject), DrawingObject)
            FindDrawingObject = txtoField
        Else
            FindDrawingObject = Nothing
        End If
    End Function

    ''' <summary>
    ''' Turns off the refresh, group-tree, go-to-page and close buttons and the group tree, then
    ''' collapses the page tabs of the viewer. Each half has its own empty Catch, so a failure in
    ''' the first half still lets the second run, and neither half reports errors.
    ''' </summary>
    Public Sub HideViewerChrome(ByRef crRptViewer As CrystalReportViewer)
        Try
            With crRptViewer
                .ShowRefreshButton = False
                .ShowGroupTreeButton = False
                .ShowGotoPageButton = False
                .ShowCloseButton = False
                .DisplayGroupTree = False
            End With
        Catch ex As Exception
        End Try
        Dim con As Control
        Try
            ' Only PageView children are changed. The cast below assumes the first child of a
            ' PageView is a TabControl; a failed cast ends the loop silently in the empty Catch.
            For Each con In crRptViewer.Controls
                If TypeOf con Is PageView Then
                    ' Get the TabControl
                    Dim tabCtl As TabControl = CType(CType(con, PageView).Controls(0), TabControl)
                    ' hide the tabs
                    tabCtl.ItemSize = New Size(0, 1)
                    ' Fixed size mode makes the tab control use the ItemSize set just above for
                    ' every tab header, which is what shrinks the headers.
                    tabCtl.SizeMode = TabSizeMode.Fixed
                    tabCtl.Appearance = TabAppearance.Buttons
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sets paper orientation and margins on the report's print options. orientation is an Integer
    ''' assigned directly to PaperOrientation, so callers pass the enum's numeric value. PageMargins
    ''' takes left, top, right, bottom, the same order as this method's parameters.
    ''' </summary>
    Public Sub SetPageMargins(ByRef rptDoc As ReportDocument, ByVal orientation As Integer, ByVal marginleft As Integer, ByVal margintop As Integer, ByVal marginright As Integer, ByVal marginbottom As Integer)
        Try
            With rptDoc.PrintOptions
                .PaperOrientation = orientation
                .ApplyPageMargins(New PageMargins(marginleft, margintop, marginright, marginbottom))
            End With
        Catch ex As Exception
            ' On failure the report keeps whichever print options were already applied before the
            ' exception.
            AppState.HandleError(Me.ToString & GetString2(266116), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes a date and a time into the two text objects named by ldate and ltime. In
    ''' ShowParameters mode both come from AppState.ApplyTimeOffset(Now) instead of the local clock,
    ''' and both texts come from the same captured instant.
    ''' </summary>
    Public Sub SetReportDates(ByVal rptDoc As ReportDocument, ByVal ldate As String, ByVal ltime As String)
        Dim tstart As Date = Now
        Try
            If AppSettings.ShowParameters = True Then
                tstart = AppState.ApplyTimeOffset(Now)
            End If
            ' .Date drops the time part before formatting. If ldate does not name a text object,
            ' the exception also skips the time line and is logged.
            FindTextObject(ldate, rptDoc).Text = Format(tstart.Date, AppState.dateFormat)
            ' The value of AppState.ShortTimePattern is used as the Format pattern for the time
            ' text.
            FindTextObject(ltime, rptDoc).Text = Format(tstart, AppState.ShortTimePattern)
        Catch ex As Exception
            AppState.HandleError(Me.ToString & GetString2(266120), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills four header text objects named by the arguments: the header text, then three lines
    ''' built from AppState values, then colours all four grey. Within each line, values that are
    ''' blank after trimming are skipped and the rest are joined with separators from the string
    ''' table; the untrimmed value is what gets appended.
    ''' </summary>
    Public Sub SetReportHeaders(ByVal rptDoc As ReportDocument, ByVal lshow As String, ByVal laddress As String, ByVal lphone As String, ByVal lfax As String)
        Dim lTmp As String = ""
        Try
            FindTextObject(lshow, rptDoc).Text = AppState.headerText1
            ' Worked example: AddressLine1 "A", AddressLine2 blank, City "C" and PostalCode "P"
            ' give "A", the city separator, "C", then " P". The postal code always joins with a
            ' single space rather than a string-table separator.
            If Len(Trim(AppState.AddressLine1)) <> 0 Then lTmp = AppState.AddressLine1
            If Len(Trim(AppState.AddressLine2)) <> 0 Then lTmp = IIf(Len(lTmp) > 0, lTmp & GetString2(266124) & AppState.AddressLine2, AppState.AddressLine2)
            If Len(Trim(AppState.City)) <> 0 Then lTmp = IIf(Len(lTmp) > 0, lTmp & GetString2(266128) & AppState.City, AppState.City)
            If Len(Trim(AppState.PostalCode)) <> 0 Then lTmp = IIf(Len(lTmp) > 0, lTmp & Space(1) & AppState.PostalCode, AppState.PostalCode)
            If Len(Trim(AppState.ArchiveFolder)) <> 0 Then lTmp = IIf(Len(lTmp) > 0, lTmp & GetString2(266132) & AppState.ArchiveFolder, AppState.ArchiveFolder)
            FindTextObject(laddress, rptDoc).Text = lTmp
            ' lTmp is reset before each line, so the first non-blank item of a line has no leading
            ' separator. For Country this means the IIf always takes its second branch.
            lTmp = ""
            If Len(Trim(AppState.Country)) <> 0 Then lTmp = IIf(Len(lTmp) > 0, lTmp & GetString2(266136) & AppState.Country, AppState.Country)
            If Len(Trim(AppState.ContactLine)) <> 0 Then lTmp = IIf(Len(lTmp) > 0, lTmp & GetString2(266140) & AppState.ContactLine, AppState.ContactLine)
            FindTextObject(lphone, rptDoc).Text = lTmp
            lTmp = ""
            If Len(Trim(AppState.Email)) <> 0 Then lTmp = IIf(Len(lTmp) > 0, lTmp & GetString2(266144) & AppState.Email, AppState.Email)
            If Len(Trim(AppState.CultureName)) <> 0 Then lTmp = IIf(Len(lTmp) > 0, lTmp & GetString2(266148) & AppState.CultureName, AppState.CultureName)
            FindTextObject(lfax, rptDoc).Text = lTmp
            ' Colouring comes after all texts are set, so if any lookup above fails, none of the
            ' four objects is greyed.
            FindTextObject(lshow, rptDoc).Color = Color.Gray
            FindTextObject(laddress, rptDoc).Color = Color.Gray
            FindTextObject(lphone, rptDoc).Color = Color.Gray
            FindTextObject(lfax, rptDoc).Color = Color.Gray
        Catch ex As Exception
            AppState.HandleError(Me.ToString & GetString2(266152), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes AppState.SoftwareDeveloper into one text object whose name comes from the string
    ''' table rather than from the arguments.
    ''' </summary>
    Public Sub SetReportFooter(ByVal rptDoc As ReportDocument, ByVal lpage As String)
        Try
            FindTextObject(GetString2(266156), rptDoc).Text = AppState.SoftwareDeveloper
        Catch ex As Exception
            AppState.HandleError(Me.ToString & GetString2(266160), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Exports a ReportDocument under AppState.ServerHost plus lFilename. The branch name is added
    ''' in ShowParameters mode, and sWEx is added when it is given. AppState.InfoCount picks the
    ''' format: 0 gives PDF, 1 gives Excel, and anything else gives PDF with its own suffix. lExport
    ''' receives the path plus a string-table suffix; if the export throws, lExport keeps its
    ''' earlier value.
    ''' </summary>
    Public Sub ExportReportToDisk(ByVal rptDoc As ReportDocument, ByVal lFilename As String, Optional ByVal sWEx As String = "", Optional ByRef lExport As String = "")
        Dim sPath As String = ""
        Dim sCl As String = ""
        Try
            ' The path is plain concatenation, so any folder separator has to be part of
            ' ServerHost or lFilename.
            sPath = AppState.ServerHost & lFilename
            If AppSettings.ShowParameters = True Then sPath = sPath & GetString2(266164) & AppState.BranchName
            If Not sWEx = "" Then sPath = sPath & GetString2(266168) & sWEx
            Select Case AppState.InfoCount
                Case 0
                    rptDoc.ExportToDisk(ExportFormatType.PortableDocFormat, sPath & GetString2(266172))
                    lExport = sPath & GetString2(266176)
                Case 1
                    rptDoc.ExportToDisk(ExportFormatType.Excel, sPath & GetString2(266180))
                    lExport = sPath & GetString2(266184)
                Case Else
                    rptDoc.ExportToDisk(ExportFormatType.PortableDocFormat, sPath & GetString2(266188))
                    lExport = sPath & GetString2(266192)
            End Select
        Catch ex As Exception
            AppState.HandleError(Me.ToString & GetString2(266196), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' lValue is a String assigned to the Integer DecimalPlaces through implicit conversion. A
    ''' non-numeric value throws and is logged, as does a name that is not a FieldObject.
    ''' </summary>
    Public Sub SetNumericDecimals(ByVal lReport As String, ByVal rptDoc As ReportDocument, ByVal lValue As String)
        Try
            FindFieldObject(lReport, rptDoc).FieldFormat.NumericFormat.DecimalPlaces = lValue
        Catch ex As Exception
            AppState.HandleError(Me.ToString & GetString2(266200), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Reads an integer type for record lnRow through DatabaseModule.QueryString, writes a
    ''' Localizer message for types 0, 1 or 2 into a fixed text object, and returns the type. Any
    ''' other type writes an empty label. An lnRow of 0 or less skips both the query and the report
    ''' and returns 0.
    ''' </summary>
    Public Function LoadRecordStatus(ByVal lnRow As Integer, ByVal lRpt As ReportDocument) As Integer
        Dim sType As String = ""
        Dim lnType As Integer = 0
        Try
            If lnRow > 0 Then
                ' CInt throws on a non-numeric result, which falls into the general Catch. Errors
                ' also return 0, so a 0 result cannot tell a failure from a genuine type 0.
                lnType = CInt(DatabaseModule.QueryString(GetString2(266204) & lnRow & GetString2(266208)))
                If lnType = 0 Then
                    sType = Localizer.GetMessage(1490, GetString2(266212))
                ElseIf lnType = 1 Then
                    sType = Localizer.GetMessage(1491, GetString2(266216))
                ElseIf lnType = 2 Then
                    sType = Localizer.GetMessage(1487, GetString2(266220))
                End If
                FindTextObject(GetString2(266224), lRpt).Text = sType
            End If
            LoadRecordStatus = lnType
        Catch sqlExc As SqlException
            AppState.HandleError(_sModule & GetString2(266228), sqlExc.Message, GetString2(266232) & lnRow)
            LoadRecordStatus = 0
        Catch ex As Exception
            AppState.HandleError(_sModule & GetString2(266236), ex.Message, "")
            LoadRecordStatus = 0
        End Try
    End Function

    ''' <summary>
    ''' Exports the grid to an HTML file and returns True, even when the user cancels the save
    ''' dialog and nothing is written. It returns False only when ShowParameters is on outside debug
    ''' mode, when OutputFolder is missing, or when an exception is logged.
    ''' </summary>
    Public Function ExportGridToHtml(ByVal gReport As Grid) As Boolean
        Dim dlg As SaveFileDialog = Nothing
        Dim sPath As String = ""
        Dim sPathName As String
        Dim sFilename As String = ""
        sPathName = ""
        Try
            ' There are two reshapes. If the text contains the separator, the first three
            ' characters before it are joined to the part after it; Split(...)(1) takes only the
            ' second segment, so anything after a second separator is dropped. An 8-digit text is
            ' read as year, month, day: month digits 03 take the first three letters of
            ' MonthName(3), giving day, separator, month abbreviation, separator, year. A first
            ' segment shorter than three characters, or month digits outside 01 to 12, throws and
            ' makes the method return False.
            sFilename = _sFilename
            If sFilename.Contains(GetString2(266240)) Then
                sFilename = Split(sFilename, GetString2(266244))(0).Substring(0, 3) & GetString2(266248) & Split(sFilename, GetString2(266252))(1)
            ElseIf Len(sFilename) = 8 And IsNumeric(sFilename) Then
                sFilename = sFilename.Substring(6) & GetString2(266256) & MonthName(CInt(sFilename.Substring(4, 2))).Substring(0, 3) & GetString2(266260) & sFilename.Substring(0, 4)
            End If
            ' There are three ways to get a path. In ShowParameters mode it goes under OutputFolder
            ' with the branch name and offset time. When HasExportFolder is set it goes under the
            ' configured base with local time and no branch name. Otherwise the user picks it
            ' in a save dialog.
            If AppSettings.ShowParameters = True Then
                ' Outside debug mode this branch writes nothing and returns False without showing
                ' any message.
                If Not AppState.IsDebugMode Then Return False
                ' OutputFolder is checked before CreateDirectory, which creates every missing
                ' parent. Without this check, a missing OutputFolder root would be recreated
                ' silently.
                If Not Directory.Exists(AppState.OutputFolder) Then
                    zaldetiaMsgBox.Show(GetString2(266264), AppState.AppTitle, MessageBoxIcon.Information)
                    Return False
                End If
                ' The name is built as base folder, branch, report name, date part, then hour,
                ' minute and second of AppState.ApplyTimeOffset(Now). Two exports of the same
                ' report within one second therefore produce the same path.
                sPathName = ReportsPath()
                If Not Directory.Exists(sPathName) Then Directory.CreateDirectory(sPathName)
                Dim d As Date = AppState.ApplyTimeOffset(Now)
                sPath = sPathName & AppState.BranchName & GetString2(266268) & _sReport & GetString2(266272) & sFilename & GetString2(266276) & String.Format(GetString2(266280), d.Hour) & String.Format(GetString2(266284), d.Minute) & String.Format(GetString2(266288), d.Second) & GetString2(266292)
            ElseIf AppState.HasExportFolder = True Then
                ' This branch uses the local clock and leaves out the branch name, unlike the
                ' ShowParameters branch.
                sPathName = ReportsPath()
                If Not Directory.Exists(sPathName) Then Directory.CreateDirectory(sPathName)
                sPath = sPathName & _sReport & GetString2(266296) & sFilename & GetString2(266300) & String.Format(GetString2(266304), Date.Now.Hour) & String.Format(GetString2(266308), Date.Now.Minute) & String.Format(GetString2(266312), Date.Now.Second) & GetString2(266316)
            Else
                dlg = New SaveFileDialog()
                dlg.InitialDirectory = AppState.AppDataFolder
                dlg.Filter = GetString2(266320)
                ' Cancelling leaves sPath empty, which skips the export below but still lets the
                ' method return True.
                If dlg.ShowDialog() = DialogResult.OK Then sPath = dlg.FileName
            End If
            If Not sPath = "" Then
                gReport.ExportToHTML(sPath)
                zaldetiaMsgBox.Show(GetString2(266324), AppState.AppTitle, MessageBoxIcon.Information)
                ' SalesHelpers.OpenFileIfExists is called only outside ShowParameters mode, so
                ' exports made in that mode are only written to disk.
                If Not AppSettings.ShowParameters = True Then SalesHelpers.OpenFileIfExists(sPath)
            End If
            Return True
        Catch ex As Exception
            AppState.HandleError(Me.ToString & GetString2(266328), ex.Message, "")
            ExportGridToHtml = False
        Finally
            dlg = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Uses the same three-way path choice, date reshaping and return rules as ExportGridToHtml.
    ''' ExportToExcel receives two extra Boolean flags, True and False.
    ''' </summary>
    Public Function ExportGridToExcel(ByVal gReport As Grid) As Boolean
        Dim dlg As SaveFileDialog = Nothing
        Dim sPath As String = ""
        Dim sPathName As String
        Dim sFilename As String = ""
        sPathName = ""
        Try
            sPath = ""
            sFilename = _sFilename
            If sFilename.Contains(GetString2(266332)) Then
                sFilename = Split(sFilename, GetString2(266336))(0).Substring(0, 3) & GetString2(266340) & Split(sFilename, GetString2(266344))(1)
            ElseIf Len(sFilename) = 8 And IsNumeric(sFilename) Then
                sFilename = sFilename.Substring(6) & GetString2(266348) & MonthName(CInt(sFilename.Substring(4, 2))).Substring(0, 3) & GetString2(266352) & sFilename.Substring(0, 4)
            End If
            If AppSettings.ShowParameters = True Then
                ' As in the HTML export, ShowParameters without debug mode returns False silently,
                ' and a missing OutputFolder returns False after a message.
                If Not AppState.IsDebugMode Then Return False
                If Not Directory.Exists(AppState.OutputFolder) Then
                    zaldetiaMsgBox.Show(GetString2(266356), AppState.AppTitle, MessageBoxIcon.Information)
                    Return False
                End If
                sPathName = ReportsPath()
                If Not Directory.Exists(sPathName) Then Directory.CreateDirectory(sPathName)
                Dim d As Date = AppState.ApplyTimeOffset(Now)
                sPath = sPathName & AppState.BranchName & GetString2(266360) & _sReport & GetString2(266364) & sFilename & GetString2(266368) & String.Format(GetString2(266372), d.Hour) & String.Format(GetString2(266376), d.Minute) & String.Format(GetString2(266380), d.Second) & GetString2(266384)
            ElseIf AppState.HasExportFolder = True Then
                sPathName = ReportsPath()
                If Not Directory.Exists(sPathName) Then Directory.CreateDirectory(sPathName)
                ' The same name pattern as the HTML export, with the local clock, no branch name
                ' and the Excel suffix from the string table.
                sPath = sPathName & _sReport & GetString2(266388) & sFilename & GetString2(266392) & String.Format(GetString2(266396), Date.Now.Hour) & String.Format(GetString2(266400), Date.Now.Minute) & String.Format(GetString2(266404), Date.Now.Second) & GetString2(266408)
            Else
                dlg = New SaveFileDialog()
                dlg.InitialDirectory = AppState.AppDataFolder
                dlg.Filter = GetString2(266412)
                If dlg.ShowDialog() = DialogResult.OK Then sPath = dlg.FileName
            End If
            If Not sPath = "" Then
                ' The success message follows the Excel write, so a write failure jumps to the
                ' Catch before any message is shown.
                gReport.ExportToExcel(sPath, True, False)
                zaldetiaMsgBox.Show(GetString2(266416), AppState.AppTitle, MessageBoxIcon.Information)
                If Not AppSettings.ShowParameters = True Then SalesHelpers.OpenFileIfExists(sPath)
            End If
            Return True
        Catch ex As Exception
            AppState.HandleError(Me.ToString & GetString2(266420), ex.Message, "")
            ExportGridToExcel = False
        Finally
            dlg = Nothing
        End Try
    End Function

    ''' <summary>
    ''' The base folder is OutputFolder in ShowParameters mode and AppState.ExportFolder otherwise. It
    ''' returns "" if an error is logged. A caller then fails in CreateDirectory(""), which
    ''' throws ArgumentException, and that caller logs it in turn.
    ''' </summary>
    Private Function ReportsPath() As String
        ' sPath starts empty so that the Catch path and the return value agree when an exception
        ' occurs before assignment.
        Dim sPath As String = ""
        Try
            If AppSettings.ShowParameters = True Then
                sPath = AppState.OutputFolder
            Else
                sPath = AppState.ExportFolder
            End If
            ' Kinds 1 to 17 each append their own string-table suffix. Any other kind, including 0
            ' when ReportKind was never set, returns the bare base folder, so such exports land
            ' directly in it.
            If _ReportType = 1 Then
                sPath = sPath & GetString2(266424)
            ElseIf _ReportType = 2 Then
                sPath = sPath & GetString2(266428)
            ElseIf _ReportType = 3 Then
                sPath = sPath & GetString2(266432)
            ElseIf _ReportType = 4 Then
                sPath = sPath & GetString2(266436)
            ElseIf _ReportType = 5 Then
                sPath = sPath & GetString2(266440)
            ElseIf _ReportType = 6 Then
                sPath = sPath & GetString2(266444)
            ElseIf _ReportType = 7 Then
                sPath = sPath & GetString2(266448)
            ElseIf _ReportType = 8 Then
                sPath = sPath & GetString2(266452)
            ElseIf _ReportType = 9 Then
                sPath = sPath & GetString2(266456)
            ElseIf _ReportType = 10 Then
                sPath = sPath & GetString2(266460)
            ElseIf _ReportType = 11 Then
                sPath = sPath & GetString2(266464)
            ElseIf _ReportType = 12 Then
                sPath = sPath & GetString2(266468)
            ElseIf _ReportType = 13 Then
                sPath = sPath & GetString2(266472)
            ElseIf _ReportType = 14 Then
                sPath = sPath & GetString2(266476)
            ElseIf _ReportType = 15 Then
                sPath = sPath & GetString2(266480)
            ElseIf _ReportType = 16 Then
                sPath = sPath & GetString2(266484)
            ElseIf _ReportType = 17 Then
                sPath = sPath & GetString2(266488)
            End If

            ' The result is the base folder plus the kind's suffix; the callers add the file name
            ' immediately after it, with no separator.
            ReportsPath = sPath

        Catch ex As Exception
            AppState.HandleError(_sModule & GetString2(266492), ex.Message, "")
            ReportsPath = ""
        End Try
    End Function

    ''' <summary>
    ''' With bPref False, builds a path the same three ways as ExportGridToHtml and writes a PDF
    ''' through ExportGridPDF. With bPref True, builds only a document name and sends the grid to a
    ''' printer picked in a print dialog. gZoom is passed through unchanged to the grid's page
    ''' setup.
    ''' </summary>
    Public Function PrintOrExportGrid(ByVal gReport As Grid, Optional ByVal bPref As Boolean = False, Optional ByVal gZoom As Integer = 100) As Boolean
        Dim dlg As SaveFileDialog
        Dim sPath As String = ""
        Dim sPathName As String
        Dim sFilename As String = ""
        sPathName = ""
        Try
            If Not bPref Then
                sFilename = _sFilename
                If sFilename.Contains(GetString2(266496)) Then
                    sFilename = Split(sFilename, GetString2(266500))(0).Substring(0, 3) & GetString2(266504) & Split(sFilename, GetString2(266508))(1)
                ElseIf Len(sFilename) = 8 And IsNumeric(sFilename) Then
                    sFilename = sFilename.Substring(6) & GetString2(266512) & MonthName(CInt(sFilename.Substring(4, 2))).Substring(0, 3) & GetString2(266516) & sFilename.Substring(0, 4)
                End If
                If AppSettings.ShowParameters = True Then
                    ' Outside debug mode the ShowParameters branch returns False without writing
                    ' anything or showing a message.
                    If Not AppState.IsDebugMode Then Return False
                    If Not Directory.Exists(AppState.OutputFolder) Then
                        zaldetiaMsgBox.Show(GetString2(266520), AppState.AppTitle, MessageBoxIcon.Information)
                        Return False
                    End If
                    sPathName = ReportsPath()
                    If Not Directory.Exists(sPathName) Then Directory.CreateDirectory(sPathName)
                    Dim d As Date = AppState.ApplyTimeOffset(Now)
                    sPath = sPathName & AppState.BranchName & GetString2(266524) & _sReport & GetString2(266528) & sFilename & GetString2(266532) & String.Format(GetString2(266536), d.Hour) & String.Format(GetString2(266540), d.Minute) & String.Format(GetString2(266544), d.Second) & GetString2(266548)
                ElseIf AppState.HasExportFolder = True Then
                    sPathName = ReportsPath()
                    If Not Directory.Exists(sPathName) Then Directory.CreateDirectory(sPathName)
                    sPath = sPathName & _sReport & GetString2(266552) & sFilename & GetString2(266556) & String.Format(GetString2(266560), Date.Now.Hour) & String.Format(GetString2(266564), Date.Now.Minute) & String.Format(GetString2(266568), Date.Now.Second) & GetString2(266572)
                Else
                    dlg = New SaveFileDialog()
                    dlg.InitialDirectory = AppState.AppDataFolder
                    dlg.Filter = GetString2(266576)
                    If dlg.ShowDialog() = DialogResult.OK Then sPath = dlg.FileName
                End If
                If Not sPath = "" Then
                    ' Both calls produce landscape output with a header, grid lines and no fixed
                    ' column. Only kind 4 also repeats the fixed row.
                    If _ReportType = 4 Then
                        ExportGridPDF(gReport, sPath, _sSubTitle, True, False, True, False, True, True, False, gZoom)
                    Else
                        ExportGridPDF(gReport, sPath, _sSubTitle, True, False, False, False, True, True, False, gZoom)
                    End If
                    zaldetiaMsgBox.Show(GetString2(266580), AppState.AppTitle, MessageBoxIcon.Information)
                    If Not AppSettings.ShowParameters = True Then SalesHelpers.OpenFileIfExists(sPath)
                End If
            Else
                ' In the print branch the date text is reshaped by kind, not by content. Kind 2
                ' applies the split rule without checking for the separator, so text without it
                ' fails at Split(...)(1) and the method returns False. Kind 1 goes through
                ' DateFormatting.FormatDate, and every other kind keeps the raw text.
                sFilename = _sFilename
                If _ReportType = 2 Then
                    sFilename = Split(sFilename, GetString2(266584))(0).Substring(0, 3) & GetString2(266588) & Split(sFilename, GetString2(266592))(1)
                ElseIf _ReportType = 1 Then
                    sFilename = DateFormatting.FormatDate(sFilename, True, True, True)
                End If
                ' Kinds 1 to 14 put a string-table prefix before the date text. Kinds 15 and above
                ' leave sPath empty, so the printed document gets an empty DocumentName.
                If _ReportType = 1 Then
                    sPath = GetString2(266596) & sFilename
                ElseIf _ReportType = 2 Then
                    sPath = GetString2(266600) & sFilename
                ElseIf _ReportType = 3 Then
                    sPath = GetString2(266604) & sFilename
                ElseIf _ReportType = 5 Then
                    sPath = GetString2(266608) & sFilename
                ElseIf _ReportType = 4 Then
                    sPath = GetString2(266612) & sFilename
                ElseIf _ReportType = 6 Then
                    sPath = GetString2(266616) & sFilename
                ElseIf _ReportType = 7 Then
                    sPath = GetString2(266620) & sFilename
                ElseIf _ReportType = 8 Then
                    sPath = GetString2(266624) & sFilename
                ElseIf _ReportType = 9 Then
                    sPath = GetString2(266628) & sFilename
                ElseIf _ReportType = 10 Then
                    sPath = GetString2(266632) & sFilename
                ElseIf _ReportType = 12 Then
                    sPath = GetString2(266636) & sFilename
                ElseIf _ReportType = 11 Then
                    sPath = GetString2(266640) & sFilename
                ElseIf _ReportType = 13 Then
                    sPath = GetString2(266644) & sFilename
                ElseIf _ReportType = 14 Then
                    sPath = GetString2(266648) & sFilename
                End If
                ' The last argument, True, makes ExportGridPDF print rather than write a file;
                ' here sPath serves only as PageSetup.DocumentName.
                ExportGridPDF(gReport, sPath, _sSubTitle, True, False, False, False, True, True, True, gZoom)
            End If
            Return True
        Catch ex As Exception
            AppState.HandleError(Me.ToString & GetString2(266652), ex.Message, "")
            PrintOrExportGrid = False
        Finally
            dlg = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Adds report titles to the grid, copies the margins and flags into PageSetup, then either
    ''' writes a PDF to the DocumentName path or prints through a PrintDialog. It returns False only
    ''' after a logged exception; a cancelled print dialog still returns True. Positional arguments
    ''' map in order to header, fixed column, fixed row, black and white, grid lines, landscape,
    ''' print and zoom.
    ''' </summary>
    Private Function ExportGridPDF(ByVal gReport As Grid, ByVal sFile As String, ByVal sTitle As String, Optional ByVal pHeader As Boolean = True, Optional ByVal pFixedColumn As Boolean = True, Optional ByVal pFixedRow As Boolean = True, Optional ByVal pBlack As Boolean = False, Optional ByVal pPrintGridLines As Boolean = True, Optional ByVal pLandscape As Boolean = False, Optional ByVal pPrint As Boolean = False, Optional ByVal gZoom As Integer = 100) As Boolean
        Dim dlg As PrintDialog = Nothing
        Try
            With gReport
                If pHeader Then
                    ' With pHeader, the first five title lines are the header text in 14 pt bold,
                    ' then the current user, contact info and current module in 11 pt bold. A line
                    ' of 50 spaces follows as a gap before the subtitle or the grid.
                    .ReportTitles.Add(New ReportTitle(AppState.headerText1, New Font(GetString2(266656), 14, FontStyle.Bold), HorizontalAlignment.Left, Color.Black, True, 0))
                    .ReportTitles.Add(New ReportTitle(AppState.CurrentUser, New Font(GetString2(266660), 11, FontStyle.Bold), HorizontalAlignment.Left, Color.Black, True, 0))
                    .ReportTitles.Add(New ReportTitle(AppState.ContactInfo, New Font(GetString2(266664), 11, FontStyle.Bold), HorizontalAlignment.Left, Color.Black, True, 0))
                    .ReportTitles.Add(New ReportTitle(AppState.CurrentModule, New Font(GetString2(266668), 11, FontStyle.Bold), HorizontalAlignment.Left, Color.Black, True, 0))
                    .ReportTitles.Add(New ReportTitle(Space(50), New Font(GetString2(266672), 11, FontStyle.Regular), HorizontalAlignment.Left, Color.Black, True, 0))
                End If
                If Not sTitle = "" Then
                    ' A non-empty title adds a 10 pt bold line followed by another 50-space spacer
                    ' line.
                    .ReportTitles.Add(New ReportTitle(sTitle, New Font(GetString2(266676), 10, FontStyle.Bold), HorizontalAlignment.Left, Color.Black, True, 0))
                    .ReportTitles.Add(New ReportTitle(Space(50), New Font(GetString2(266680), 10, FontStyle.Regular), HorizontalAlignment.Left, Color.Black, True, 0))
                End If
                ' The margins come from the class fields, so they must be set through the margin
                ' properties before PrintOrExportGrid is called.
                .PageSetup.BottomMargin = _MarginBottom
                .PageSetup.TopMargin = _MarginTop
                .PageSetup.LeftMargin = _MarginLeft
                .PageSetup.RightMargin = _MarginRight
                .PageSetup.LeftFooter = AppState.SoftwareDeveloper
                .PageSetup.LeftFooterFont = New Font(GetString2(266684), 10, FontStyle.Regular)
                ' IIf returns Object, so each flag is converted back to Boolean implicitly; the
                ' stored value always equals the parameter.
                .PageSetup.PrintFixedColumn = IIf(pFixedColumn, True, False)
                .PageSetup.PrintFixedRow = IIf(pFixedRow, True, False)
                .PageSetup.BlackAndWhite = IIf(pBlack, True, False)
                .PageSetup.PrintGridLines = IIf(pPrintGridLines, True, False)
                ' DocumentName serves as the output path in the PDF case and only as a name in the
                ' print case.
                .PageSetup.DocumentName = sFile
                .PageSetup.Zoom = gZoom
                .PageSetup.Landscape = pLandscape
                If Not pPrint Then
                    ' The PDF goes to the path held in DocumentName, which was just set from
                    ' sFile; the ToString result is discarded.
                    .ExportToPDF(.PageSetup.DocumentName).ToString()
                Else
                    dlg = New PrintDialog()
                    ' Printing happens only on OK, and the dialog's printer name is copied into
                    ' PageSetup so that Print uses that printer.
                    If dlg.ShowDialog() = DialogResult.OK Then
                        .PageSetup.PrinterName = dlg.PrinterSettings.PrinterName
                        .Print()
                    End If
                    dlg = Nothing
                End If
            End With
            Return True
        Catch ex As Exception
            AppState.HandleError(GetString2(266688), ex.Message, "")
            Return False
        Finally
            ' Clearing in Finally stops header lines from being added again on the next export of
            ' the same grid, whether or not this call succeeded. It also removes any titles the
            ' caller had placed on the grid before the call.
            gReport.ReportTitles.Clear()
        End Try
    End Function

    ''' <summary>
    ''' Reads one row for transaction lnTrx and fills two ByRef strings. lnCro comes from a single
    ''' column, and lnCar joins up to four columns with separators, skipping blank ones. A numeric
    ''' field in the row (1, 3 or other) selects which column set is read, and two more fallback
    ''' sets are tried when both outputs are still empty. With no row, both outputs keep the values
    ''' the caller passed in.
    ''' </summary>
    Public Sub LoadInvoiceTotals(ByVal lnTrx As Integer, ByVal lnType As Integer, ByRef lnCro As String, ByRef lnCar As String, Optional ByVal blSh As Boolean = False)
        Dim oCmd As SqlCommand
        Dim oRst As SqlDataReader
        Dim hNum As Integer
        Dim lSQL As String = ""
        Dim lVal As String = ""
        oCmd = Nothing
        oRst = Nothing
        Try
            ' The query tail depends on lnType. Types 1 and 4 share one tail, 2 and 3 have their
            ' own, and -1 adds one only when blSh is True; any other type runs the base query
            ' alone.
            If lnTrx > 0 Then
                lSQL = GetString2(266692)
                Select Case lnType
                    Case 1, 4
                        lSQL = lSQL & GetString2(266696)
                    Case 2
                        lSQL = lSQL & GetString2(266700)
                    Case 3
                        lSQL = lSQL & GetString2(266704)
                    Case -1
                        If blSh Then lSQL = lSQL & GetString2(266708)
                End Select
            End If
            oCmd = New SqlCommand()
            With oCmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = lSQL
                .Parameters.Clear()
                .Parameters.AddWithValue(GetString2(266712), lnTrx)
                ' The reader holds the shared AppState connection until Finally closes it. A
                ' SqlConnection without multiple active result sets allows only one open reader,
                ' so closing it here keeps the connection usable for the next command.
                oRst = .ExecuteReader()
                If oRst.HasRows Then
                    oRst.Read()
                    ' Val turns a non-numeric value into 0, which selects the last column set.
                    hNum = CInt(Val(oRst(GetString2(266716))))
                    If hNum = 1 Then
                        lVal = ""
                        If Len(Trim(oRst(GetString2(266720)))) <> 0 Then lVal = oRst(GetString2(266724))
                        lnCro = lVal
                        lVal = ""
                        ' Worked example: if the four columns hold "A", blank, "C" and "D", lnCar
                        ' becomes "A", separator, "C", separator, "D", with each separator taken
                        ' from its own string-table entry.
                        If Len(Trim(oRst(GetString2(266728)))) <> 0 Then lVal = oRst(GetString2(266732))
                        If Len(Trim(oRst(GetString2(266736)))) <> 0 Then lVal = IIf(Len(lVal) > 0, lVal + GetString2(266740) + oRst(GetString2(266744)), oRst(GetString2(266748)))
                        If Len(Trim(oRst(GetString2(266752)))) <> 0 Then lVal = IIf(Len(lVal) > 0, lVal + GetString2(266756) + oRst(GetString2(266760)), oRst(GetString2(266764)))
                        If Len(Trim(oRst(GetString2(266768)))) <> 0 Then lVal = IIf(Len(lVal) > 0, lVal + GetString2(266772) + oRst(GetString2(266776)), oRst(GetString2(266780)))
                        lnCar = lVal
                    ElseIf hNum = 3 Then
                        lVal = ""
                        If Len(Trim(oRst(GetString2(266784)))) <> 0 Then lVal = oRst(GetString2(266788))
                        lnCro = lVal
                        lVal = ""
                        If Len(Trim(oRst(GetString2(266792)))) <> 0 Then lVal = oRst(GetString2(266796))
                        If Len(Trim(oRst(GetString2(266800)))) <> 0 Then lVal = IIf(Len(lVal) > 0, lVal + GetString2(266804) + oRst(GetString2(266808)), oRst(GetString2(266812)))
                        If Len(Trim(oRst(GetString2(266816)))) <> 0 Then lVal = IIf(Len(lVal) > 0, lVal + GetString2(266820) + oRst(GetString2(266824)), oRst(GetString2(266828)))
                        If Len(Trim(oRst(GetString2(266832)))) <> 0 Then lVal = IIf(Len(lVal) > 0, lVal + GetString2(266836) + oRst(GetString2(266840)), oRst(GetString2(266844)))
                        lnCar = lVal
                    Else
                        lVal = ""
                        If Len(Trim(oRst(GetString2(266848)))) <> 0 Then lVal = oRst(GetString2(266852))
                        lnCro = lVal
                        lVal = ""
                        If Len(Trim(oRst(GetString2(266856)))) <> 0 Then lVal = oRst(GetString2(266860))
                        If Len(Trim(oRst(GetString2(266864)))) <> 0 Then lVal = IIf(Len(lVal) > 0, lVal + GetString2(266868) + oRst(GetString2(266872)), oRst(GetString2(266876)))
                        If Len(Trim(oRst(GetString2(266880)))) <> 0 Then lVal = IIf(Len(lVal) > 0, lVal + GetString2(266884) + oRst(GetString2(266888)), oRst(GetString2(266892)))
                        If Len(Trim(oRst(GetString2(266896)))) <> 0 Then lVal = IIf(Len(lVal) > 0, lVal + GetString2(266900) + oRst(GetString2(266904)), oRst(GetString2(266908)))
                        lnCar = lVal
                    End If
                    ' When the single column is empty, the joined text moves up into lnCro and
                    ' lnCar is cleared. After this step, lnCar is non-empty only if lnCro is too.
                    If lnCro = "" Then
                        lnCro = lnCar
                        lnCar = ""
                    End If
                    ' If both outputs are still empty, a second column set for the same hNum is
                    ' tried with the same promotion step. If that is also empty, a third set is
                    ' loaded without promotion, so only at that last level can lnCro stay empty
                    ' while lnCar has text.
                    If lnCro = "" And lnCar = "" Then
                        If hNum = 1 Then
                            lVal = ""
                            If Len(Trim(oRst(GetString2(266912)))) <> 0 Then lVal = oRst(GetString2(266916))
                            lnCro = lVal
                            lVal = ""
                            If Len(Trim(oRst(GetString2(266920)))) <> 0 Then lVal = oRst(GetString2(266924))
                            If Len(Trim(oRst(GetString2(266928)))) <> 0 Then lVal = IIf(Len(lVal) > 0, lVal + GetString2(266932) + oRst(GetString2(266936)), oRst(GetString2(266940)))
                            If Len(Trim(oRst(GetString2(266944)))) <> 0 Then lVal = IIf(Len(lVal) > 0, lVal + GetString2(266948) + oRst(GetString2(266952)), oRst(GetString2(266956)))
                            If Len(Trim(oRst(GetString2(266960)))) <> 0 Then lVal = IIf(Len(lVal) > 0, lVal + GetString2(266964) + oRst(GetString2(266968)), oRst(GetString2(266972)))
                            lnCar = lVal
                            If lnCro = "" Then
                                lnCro = lnCar
                                lnCar = ""
                            End If
                            If lnCro = "" And lnCar = "" Then
                                lVal = ""
                                If Len(Trim(oRst(GetString2(266976)))) <> 0 Then lVal = oRst(GetString2(266980))
                                lnCro = lVal
                                lVal = ""
                                If Len(Trim(oRst(GetString2(266984)))) <> 0 Then lVal = oRst(GetString2(266988))
                                If Len(Trim(oRst(GetString2(266992)))) <> 0 Then lVal = IIf(Len(lVal) > 0, lVal + GetString2(266996) + oRst(GetString2(267000)), oRst(GetString2(267004)))
                                If Len(Trim(oRst(GetString2(267008)))) <> 0 Then lVal = IIf(Len(lVal) > 0, lVal + GetString2(267012) + oRst(GetString2(267016)), oRst(GetString2(267020)))
                                If Len(Trim(oRst(GetString2(267024)))) <> 0 Then lVal = IIf(Len(lVal) > 0, lVal + GetString2(267028) + oRst(GetString2(267032)), oRst(GetString2(267036)))
                                lnCar = lVal
                            End If
                        ElseIf hNum = 3 Then
                            lVal = ""
                            If Len(Trim(oRst(GetString2(267040)))) <> 0 Then lVal = oRst(GetString2(267044))
                            lnCro = lVal
                            lVal = ""
                            If Len(Trim(oRst(GetString2(267048)))) <> 0 Then lVal = oRst(GetString2(267052))
                            If Len(Trim(oRst(GetString2(267056)))) <> 0 Then lVal = IIf(Len(lVal) > 0, lVal + GetString2(267060) + oRst(GetString2(267064)), oRst(GetString2(267068)))
                            If Len(Trim(oRst(GetString2(267072)))) <> 0 Then lVal = IIf(Len(lVal) > 0, lVal + GetString2(267076) + oRst(GetString2(267080)), oRst(GetString2(267084)))
                            If Len(Trim(oRst(GetString2(267088)))) <> 0 Then lVal = IIf(Len(lVal) > 0, lVal + GetString2(267092) + oRst(GetString2(267096)), oRst(GetString2(267100)))
                            lnCar = lVal
                            If lnCro = "" Then
                                lnCro = lnCar
                                lnCar = ""
                            End If
                            If lnCro = "" And lnCar = "" Then
                                lVal = ""
                                If Len(Trim(oRst(GetString2(267104)))) <> 0 Then lVal = oRst(GetString2(267108))
                                lnCro = lVal
                                lVal = ""
                                If Len(Trim(oRst(GetString2(267112)))) <> 0 Then lVal = oRst(GetString2(267116))
                                If Len(Trim(oRst(GetString2(267120)))) <> 0 Then lVal = IIf(Len(lVal) > 0, lVal + GetString2(267124) + oRst(GetString2(267128)), oRst(GetString2(267132)))
                                If Len(Trim(oRst(GetString2(267136)))) <> 0 Then lVal = IIf(Len(lVal) > 0, lVal + GetString2(267140) + oRst(GetString2(267144)), oRst(GetString2(267148)))
                                If Len(Trim(oRst(GetString2(267152)))) <> 0 Then lVal = IIf(Len(lVal) > 0, lVal + GetString2(267156) + oRst(GetString2(267160)), oRst(GetString2(267164)))
                                lnCar = lVal
                            End If
                        Else
                            lVal = ""
                            If Len(Trim(oRst(GetString2(267168)))) <> 0 Then lVal = oRst(GetString2(267172))
                            lnCro = lVal
                            lVal = ""
                            If Len(Trim(oRst(GetString2(267176)))) <> 0 Then lVal = oRst(GetString2(267180))
                            If Len(Trim(oRst(GetString2(267184)))) <> 0 Then lVal = IIf(Len(lVal) > 0, lVal + GetString2(267188) + oRst(GetString2(267192)), oRst(GetString2(267196)))
                            If Len(Trim(oRst(GetString2(267200)))) <> 0 Then lVal = IIf(Len(lVal) > 0, lVal + GetString2(267204) + oRst(GetString2(267208)), oRst(GetString2(267212)))
                            If Len(Trim(oRst(GetString2(267216)))) <> 0 Then lVal = IIf(Len(lVal) > 0, lVal + GetString2(267220) + oRst(GetString2(267224)), oRst(GetString2(267228)))
                            lnCar = lVal
                            If lnCro = "" Then
                                lnCro = lnCar
                                lnCar = ""
                            End If
                            If lnCro = "" And lnCar = "" Then
                                lVal = ""
                                If Len(Trim(oRst(GetString2(267232)))) <> 0 Then lVal = oRst(GetString2(267236))
                                lnCro = lVal
                                lVal = ""
                                If Len(Trim(oRst(GetString2(267240)))) <> 0 Then lVal = oRst(GetString2(267244))
                                If Len(Trim(oRst(GetString2(267248)))) <> 0 Then lVal = IIf(Len(lVal) > 0, lVal + GetString2(267252) + oRst(GetString2(267256)), oRst(GetString2(267260)))
                                If Len(Trim(oRst(GetString2(267264)))) <> 0 Then lVal = IIf(Len(lVal) > 0, lVal + GetString2(267268) + oRst(GetString2(267272)), oRst(GetString2(267276)))
                                If Len(Trim(oRst(GetString2(267280)))) <> 0 Then lVal = IIf(Len(lVal) > 0, lVal + GetString2(267284) + oRst(GetString2(267288)), oRst(GetString2(267292)))
                                lnCar = lVal
                            End If
                        End If
                    End If
                End If
            End With
        Catch ex As SqlException
            ' For a SqlException the SQL text is logged as the detail. The ByRef outputs keep
            ' whatever was assigned before the failure.
            AppState.HandleError(_sModule & GetString2(267296) & ex.Source, ex.Message, lSQL)
        Catch ex As Exception
            AppState.HandleError(_sModule & GetString2(267300) & ex.Source, ex.Message, "")
        Finally
            If oRst IsNot Nothing Then
                If Not oRst.IsClosed Then
                    oRst.Close()
                End If
                oRst = Nothing
            End If
            If oCmd IsNot Nothing Then
                oCmd.Parameters.Clear()
                oCmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Fills lnCro from the first non-empty column in a fallback chain chosen by hNum. Query
    ''' building, parameter binding and reader clean-up follow LoadInvoiceTotals. With no row, lnCro
    ''' keeps the caller's value.
    ''' </summary>
    Public Sub LoadPaymentAmount(ByVal lnTrx As Integer, ByVal lnType As Integer, ByRef lnCro As String, Optional ByVal blSh As Boolean = False)
        Dim oCmd As SqlCommand
        Dim oRst As SqlDataReader
        Dim hNum As Integer
        Dim lSQL As String = ""
        oCmd = Nothing
        oRst = Nothing
        Try
            If lnTrx > 0 Then
                lSQL = GetString2(267304)
                Select Case lnType
                    Case 1, 4
                        lSQL = lSQL & GetString2(267308)
                    Case 2
                        lSQL = lSQL & GetString2(267312)
                    Case 3
                        lSQL = lSQL & GetString2(267316)
                    Case -1
                        If blSh Then lSQL = lSQL & GetString2(267320)
                End Select
            End If
            oCmd = New SqlCommand()
            With oCmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = lSQL
                .Parameters.Clear()
                .Parameters.AddWithValue(GetString2(267324), lnTrx)
                oRst = .ExecuteReader()
                If oRst.HasRows Then
                    oRst.Read()
                    hNum = CInt(Val(oRst(GetString2(267328))))
                    ' At this stage hNum 1 and the default case try two columns each, while hNum 3
                    ' tries only one.
                    If hNum = 1 Then
                        lnCro = oRst(GetString2(267332))
                        If lnCro = "" Then lnCro = oRst(GetString2(267336))
                    ElseIf hNum = 3 Then
                        lnCro = oRst(GetString2(267340))
                    Else
                        lnCro = oRst(GetString2(267344))
                        If lnCro = "" Then lnCro = oRst(GetString2(267348))
                    End If
                    ' This column is tried for every hNum before the second, per-hNum chain. That
                    ' chain has four steps for hNum 3 and three for the other cases.
                    If lnCro = "" Then lnCro = oRst(GetString2(267352))
                    If lnCro = "" Then
                        If hNum = 1 Then
                            lnCro = oRst(GetString2(267356))
                            If lnCro = "" Then lnCro = oRst(GetString2(267360))
                            If lnCro = "" Then lnCro = oRst(GetString2(267364))
                        ElseIf hNum = 3 Then
                            lnCro = oRst(GetString2(267368))
                            If lnCro = "" Then lnCro = oRst(GetString2(267372))
                            If lnCro = "" Then
                                lnCro = oRst(GetString2(267376))
                                If lnCro = "" Then lnCro = oRst(GetString2(267380))
                            End If
                        Else
                            lnCro = oRst(GetString2(267384))
                            If lnCro = "" Then lnCro = oRst(GetString2(267388))
                            If lnCro = "" Then lnCro = oRst(GetString2(267392))
                        End If
                    End If
                End If
            End With
        Catch ex As SqlException
            AppState.HandleError(_sModule & GetString2(267396) & ex.Source, ex.Message, lSQL)
        Catch ex As Exception
            AppState.HandleError(_sModule & GetString2(267400) & ex.Source, ex.Message, "")
        Finally
            If oRst IsNot Nothing Then
                If Not oRst.IsClosed Then
                    oRst.Close()
                End If
                oRst = Nothing
            End If
            If oCmd IsNot Nothing Then
                oCmd.Parameters.Clear()
                oCmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Uses a shorter chain than LoadPaymentAmount: one column per hNum, then two more per hNum,
    ''' with no shared fallback column in between. If all three columns are empty, lnCro ends as an
    ''' empty string; with no row it keeps the caller's value.
    ''' </summary>
    Public Sub LoadPaymentAmountOnly(ByVal lnTrx As Integer, ByVal lnType As Integer, ByRef lnCro As String, Optional ByVal blSh As Boolean = False)
        Dim oCmd As SqlCommand
        Dim oRst As SqlDataReader
        Dim hNum As Integer
        Dim lSQL As String = ""
        oCmd = Nothing
        oRst = Nothing
        Try
            If lnTrx > 0 Then
                lSQL = GetString2(267404)
                Select Case lnType
                    Case 1, 4
                        lSQL = lSQL & GetString2(267408)
                    Case 2
                        lSQL = lSQL & GetString2(267412)
                    Case 3
                        lSQL = lSQL & GetString2(267416)
                    Case -1
                        If blSh Then lSQL = lSQL & GetString2(267420)
                End Select
            End If
            oCmd = New SqlCommand()
            With oCmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = lSQL
                .Parameters.Clear()
                .Parameters.AddWithValue(GetString2(267424), lnTrx)
                oRst = .ExecuteReader()
                If oRst.HasRows Then
                    oRst.Read()
                    ' As in the other loaders, Val maps a non-numeric hNum to 0, which selects the
                    ' Else columns.
                    hNum = CInt(Val(oRst(GetString2(267428))))
                    If hNum = 1 Then
                        lnCro = oRst(GetString2(267432))
                    ElseIf hNum = 3 Then
                        lnCro = oRst(GetString2(267436))
                    Else
                        lnCro = oRst(GetString2(267440))
                    End If
                    If lnCro = "" Then
                        If hNum = 1 Then
                            lnCro = oRst(GetString2(267444))
                            If lnCro = "" Then lnCro = oRst(GetString2(267448))
                        ElseIf hNum = 3 Then
                            lnCro = oRst(GetString2(267452))
                            If lnCro = "" Then lnCro = oRst(GetString2(267456))
                        Else
                            lnCro = oRst(GetString2(267460))
                            If lnCro = "" Then lnCro = oRst(GetString2(267464))
                        End If
                    End If
                End If
            End With
        Catch ex As SqlException
            AppState.HandleError(_sModule & GetString2(267468) & ex.Source, ex.Message, lSQL)
        Catch ex As Exception
            AppState.HandleError(_sModule & GetString2(267472) & ex.Source, ex.Message, "")
        Finally
            If oRst IsNot Nothing Then
                If Not oRst.IsClosed Then
                    oRst.Close()
                End If
                oRst = Nothing
            End If
            If oCmd IsNot Nothing Then
                oCmd.Parameters.Clear()
                oCmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Fills optional payment text objects for transaction lTrx. Each optional parameter names a
    ''' text object, and an empty name skips that object. A Strings function, called by a name taken
    ''' from the string table, is applied to one column and compared with an upper-cased
    ''' string-table value. The result chooses between two row layouts.
    ''' </summary>
    Public Sub ShowPaymentDetails(ByVal lType As Integer, ByVal lTrx As Integer, ByVal lRpt As ReportDocument, Optional ByVal sName As String = "", Optional ByVal sCard As String = "", Optional ByVal sCountry As String = "", Optional ByVal sState As String = "", Optional ByVal sStatus As String = "")
        Dim oCmd As SqlCommand
        Dim oRst As SqlDataReader
        Dim sSQL As String = ""
        oCmd = Nothing
        oRst = Nothing
        Dim pg As ZALDETIAPaymentGateway.ASIPG
        Dim pgResponse As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse
        Try
            sSQL = GetString2(267476)
            ' An lType outside 1 to 4 runs the base query with no tail.
            Select Case lType
                Case 1, 4
                    sSQL = sSQL & GetString2(267480)
                Case 2
                    sSQL = sSQL & GetString2(267484)
                Case 3
                    sSQL = sSQL & GetString2(267488)
            End Select
            oCmd = New SqlCommand()
            With oCmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sSQL
                .Parameters.Clear()
                .Parameters.AddWithValue(GetString2(267492), lTrx)
                oRst = .ExecuteReader()
                If oRst.HasRows Then
                    oRst.Read()
                    If Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateGet(Nothing, GetType(Strings), GetString2(267496), New Object() {oRst(GetString2(267500))}, Nothing, Nothing, Nothing) = UCase(GetString2(267504)) Then
                        If sName <> "" Then
                            ' The name text is one column, a separator, a second column, then a
                            ' closing string-table part.
                            FindTextObject(sName, lRpt).Text = oRst(GetString2(267508)) & GetString2(267512) & oRst(GetString2(267516)) & GetString2(267520)
                        End If
                        If sStatus <> "" Then
                            FindTextObject(sStatus, lRpt).Text = Localizer.GetMessage(2296, GetString2(267524))
                        End If
                        ' Only a positive value in this column leads to a gateway lookup;
                        ' otherwise the card, country and state objects are blanked.
                        If Val(oRst(GetString2(267528))) > 0 Then
                            ' A new ZALDETIAPaymentGateway.ASIPG instance is built for every call, from
                            ' AppState connection settings.
                            pg = New ZALDETIAPaymentGateway.ASIPG(AppState.GatewayHost, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameQuataza, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
                            ' CInt(Val(...)) turns the column into the integer id passed to
                            ' GetPaymentID. The response's card number is passed through
                            ' SalesHelpers.FormatInGroupsOfFour before it is displayed.
                            pgResponse = pg.GetPaymentID(CInt(Val(oRst(GetString2(267532)))), Nothing)
                            If sCard <> "" Then FindTextObject(sCard, lRpt).Text = SalesHelpers.FormatInGroupsOfFour(pgResponse.CardNumber)
                            If sCountry <> "" Then FindTextObject(sCountry, lRpt).Text = pgResponse.Country
                            If sState <> "" Then FindTextObject(sState, lRpt).Text = pgResponse.State
                            ' Both gateway references are dropped right after use, so nothing from
                            ' the lookup is kept between calls.
                            pg = Nothing
                            pgResponse = Nothing
                        Else
                            If sCard <> "" Then FindTextObject(sCard, lRpt).Text = ""
                            If sCountry <> "" Then FindTextObject(sCountry, lRpt).Text = ""
                            If sState <> "" Then FindTextObject(sState, lRpt).Text = ""
                        End If
                    Else
                        ' In this layout every field comes straight from the row, and the status
                        ' object gets Localizer message 378.
                        If sCard <> "" Then FindTextObject(sCard, lRpt).Text = oRst(GetString2(267536))
                        If sName <> "" Then FindTextObject(sName, lRpt).Text = oRst(GetString2(267540))
                        If sCountry <> "" Then FindTextObject(sCountry, lRpt).Text = oRst(GetString2(267544))
                        If sState <> "" Then FindTextObject(sState, lRpt).Text = oRst(GetString2(267548))
                        If sStatus <> "" Then FindTextObject(sStatus, lRpt).Text = Localizer.GetMessage(378, GetString2(267552))
                    End If
                Else
                    ' With no row, every named field is cleared and the status gets message 2296,
                    ' the same message used in the first layout.
                    If sCard <> "" Then FindTextObject(sCard, lRpt).Text = ""
                    If sName <> "" Then FindTextObject(sName, lRpt).Text = ""
                    If sCountry <> "" Then FindTextObject(sCountry, lRpt).Text = ""
                    If sState <> "" Then FindTextObject(sState, lRpt).Text = ""
                    If sStatus <> "" Then FindTextObject(sStatus, lRpt).Text = Localizer.GetMessage(2296, GetString2(267556))
                End If
            End With
        Catch ex As SqlException
            ' The SQL text and the transaction number are logged together as the detail.
            AppState.HandleError(GetString2(267560), ex.Message, sSQL & GetString2(267564) & lTrx)
        Catch ex As Exception
            AppState.HandleError(GetString2(267568), ex.Message, "")
        Finally
            If oRst IsNot Nothing Then
                If Not oRst.IsClosed Then
                    oRst.Close()
                End If
                oRst = Nothing
            End If
            If oCmd IsNot Nothing Then
                oCmd.Parameters.Clear()
                oCmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' sName, sAddress and sCity are only tested for being non-empty; the text objects written are
    ''' fixed names from the string table. Two parameters are bound: lTrx and a fixed string-table
    ''' value.
    ''' </summary>
    Public Sub ShowCustomerDetails(ByVal lType As Integer, ByVal lTrx As Integer, ByVal lRpt As ReportDocument, Optional ByVal sName As String = "", Optional ByVal sAddress As String = "", Optional ByVal sCity As String = "")
        Dim oCmd As SqlCommand
        Dim oRst As SqlDataReader
        Dim sSQL As String = ""
        oCmd = Nothing
        oRst = Nothing
        Try
            sSQL = GetString2(267572)
            Select Case lType
                Case 1, 4
                    sSQL = sSQL & GetString2(267576)
                Case 2
                    sSQL = sSQL & GetString2(267580)
                Case 3
                    sSQL = sSQL & GetString2(267584)
            End Select
            oCmd = New SqlCommand()
            With oCmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sSQL
                .Parameters.Clear()
                .Parameters.AddWithValue(GetString2(267588), lTrx)
                .Parameters.AddWithValue(GetString2(267592), GetString2(267596))
                oRst = .ExecuteReader()
                If oRst.HasRows Then
                    oRst.Read()
                    If sName <> "" Then
                        ' An empty column writes a string-table default instead of blank text.
                        If oRst(GetString2(267600)) <> "" Then
                            FindTextObject(GetString2(267604), lRpt).Text = oRst(GetString2(267608))
                        Else
                            FindTextObject(GetString2(267612), lRpt).Text = GetString2(267616)
                        End If
                    End If
                    If sAddress <> "" Then
                        If oRst(GetString2(267620)) <> "" Then
                            FindTextObject(GetString2(267624), lRpt).Text = oRst(GetString2(267628))
                        Else
                            FindTextObject(GetString2(267632), lRpt).Text = GetString2(267636)
                        End If
                    End If
                    If sCity <> "" Then
                        If oRst(GetString2(267640)) <> "" Then
                            FindTextObject(GetString2(267644), lRpt).Text = oRst(GetString2(267648))
                        Else
                            FindTextObject(GetString2(267652), lRpt).Text = GetString2(267656)
                        End If
                        ' With sCity set, a fourth object receives two columns joined by a
                        ' separator. Without it, three fixed objects are set to empty text,
                        ' regardless of what the sName and sAddress steps wrote.
                        FindTextObject(GetString2(267660), lRpt).Text = oRst(GetString2(267664)) & GetString2(267668) & oRst(GetString2(267672))
                    Else
                        FindTextObject(GetString2(267676), lRpt).Text = ""
                        FindTextObject(GetString2(267680), lRpt).Text = ""
                        FindTextObject(GetString2(267684), lRpt).Text = ""
                    End If
                Else
                    ' With no row, the same three fixed objects are emptied, and the other objects
                    ' keep their template text.
                    FindTextObject(GetString2(267688), lRpt).Text = ""
                    FindTextObject(GetString2(267692), lRpt).Text = ""
                    FindTextObject(GetString2(267696), lRpt).Text = ""
                End If
            End With
        Catch ex As SqlException
            AppState.HandleError(GetString2(267700), ex.Message, sSQL & GetString2(267704) & lTrx)
        Catch ex As Exception
            AppState.HandleError(GetString2(267708), ex.Message, "")
        Finally
            If oRst IsNot Nothing Then
                If Not oRst.IsClosed Then
                    oRst.Close()
                End If
                oRst = Nothing
            End If
            If oCmd IsNot Nothing Then
                oCmd.Parameters.Clear()
                oCmd = Nothing
            End If
        End Try
    End Sub

    Public Function LoadAddressLines(ByVal lRpt As ReportDocument, ByVal lTrx As Integer) As String
        Dim lLine As Integer
        Dim oCmd As SqlCommand
        Dim oRst As SqlDataReader
        Dim lSQL As String = ""
        Dim lVal As String = ""
        oCmd = Nothing
        oRst = Nothing
        Try
            lSQL = GetString2(267712)
            oCmd = New SqlCommand()
            With oCmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = lSQL
                .Parameters.Clear()
                .Parameters.AddWithValue(GetString2(267716), lTrx)
                oRst = .ExecuteReader()
                If oRst.HasRows Then
                    While oRst.Read()
                        ' CInt(Val(...)) maps a non-numeric line number to 0, which targets the
                        ' object named prefix & "0".
                        lLine = CInt(Val(oRst(GetString2(267720))))
                        If lRpt IsNot Nothing Then
                            FindTextObject(GetString2(267724) & lLine, lRpt).Text = oRst(GetString2(267728)).ToString().Trim()
                        Else
                            lVal = lVal & oRst(GetString2(267732)).ToString() & GetString2(267736)
                        End If
                    End While
                End If
            End With
            Return lVal
        Catch ex As SqlException
            ' The SqlException detail includes the last line number read, which is 0 if the
            ' failure came before the first row.
            AppState.HandleError(_sModule & GetString2(267740), ex.Message, lSQL & GetString2(267744) & lLine)
            Return ""
        Catch ex As Exception
            AppState.HandleError(_sModule & GetString2(267748), ex.Message, "")
            Return ""
        Finally
            If oRst IsNot Nothing Then
                If Not oRst.IsClosed Then
                    oRst.Close()
                End If
                oRst = Nothing
            End If
            If oCmd IsNot Nothing Then
                oCmd.Parameters.Clear()
                oCmd = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Runs a scalar query through DatabaseModule.ExecuteScalarString with sItem1 and sItem2 as
    ''' named values and returns the result as an Integer. The query text joins three string-table
    ''' parts with the literals 2 and 3 between them. Val turns a non-numeric result into 0, and any
    ''' error also returns 0 because lRT keeps its default.
    ''' </summary>
    Public Function GetCalculatedValue(ByVal sItem1 As String, ByVal sItem2 As String) As Integer
        Dim lRT As Integer
        Dim codeValue As Dictionary(Of String, String)
        Dim sWhere As String = ""
        codeValue = Nothing
        Try
            sWhere = GetString2(267752) & 2 & GetString2(267756) & 3 & GetString2(267760)
            codeValue = New Dictionary(Of String, String)()
            With codeValue
                .Clear()
                .Add(GetString2(267764), sItem1)
                .Add(GetString2(267768), sItem2)
            End With
            lRT = CInt(Val(DatabaseModule.ExecuteScalarString(sWhere, codeValue)))
        Catch ex As SqlException
            AppState.HandleError(_sModule & GetString2(267772), ex.Message, GetString2(267776) & sItem1 & GetString2(267780) & sItem2)
        Catch ex As Exception
            AppState.HandleError(_sModule & GetString2(267784), ex.Message, "")
        Finally
            ' The dictionary is emptied and released even when the query throws.
            If codeValue IsNot Nothing Then
                codeValue.Clear()
                codeValue = Nothing
            End If
        End Try
        Return lRT
    End Function

    ''' <summary>
    ''' Performs a two-step lookup per lType. The first query reads a flag for lTrx; a flag of 1
    ''' runs a second query and returns its trimmed column. Any other flag, including 0 when there
    ''' is no row, returns a fixed string-table value. An lType outside 1 to 4 runs nothing and
    ''' returns "".
    ''' </summary>
    Public Function GetLookupValue(ByVal lType As Integer, ByVal lTrx As Integer) As String
        Dim oCmd As SqlCommand
        Dim oRst As SqlDataReader
        Dim iFlag As Integer
        Dim sValue As String = ""
        Dim sSQL As String = ""
        iFlag = 0
        oCmd = Nothing
        oRst = Nothing
        Try
            If lType = 1 Or lType = 4 Then
                sSQL = GetString2(267788)
            ElseIf lType = 2 Then
                sSQL = GetString2(267792)
            ElseIf lType = 3 Then
                sSQL = GetString2(267796)
            End If
            If sSQL.Trim() <> "" Then
                oCmd = New SqlCommand()
                With oCmd
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = sSQL
                    .Parameters.Clear()
                    .Parameters.AddWithValue(GetString2(267800), lTrx)
                    oRst = .ExecuteReader()
                    If oRst.HasRows Then
                        oRst.Read()
                        iFlag = CInt(Val(oRst(GetString2(267804))))
                    End If
                    ' The first reader is closed here because the same command and shared
                    ' connection run the second query, and a connection without multiple active
                    ' result sets holds only one open reader.
                    If oRst IsNot Nothing AndAlso Not oRst.IsClosed Then
                        oRst.Close()
                    End If
                    If iFlag = 1 Then
                        sSQL = ""
                        If lType = 1 Or lType = 4 Then
                            sSQL = GetString2(267808)
                        ElseIf lType = 2 Then
                            sSQL = GetString2(267812)
                        ElseIf lType = 3 Then
                            sSQL = GetString2(267816)
                        End If
                        ' Before this second query, sSQL was reset and chosen again by lType, so
                        ' the error detail shows the failing statement.
                        If sSQL.Trim() <> "" Then
                            .Connection = AppState.DbConnection
                            .CommandType = CommandType.Text
                            .CommandText = sSQL
                            .Parameters.Clear()
                            .Parameters.AddWithValue(GetString2(267820), lTrx)
                            oRst = .ExecuteReader()
                            ' If the second query returns no row, sValue stays "", which differs
                            ' from the fixed value returned when the flag is not 1.
                            If oRst.HasRows Then
                                oRst.Read()
                                sValue = oRst(GetString2(267824)).ToString().Trim()
                            End If
                        End If
                    Else
                        sValue = GetString2(267828)
                    End If
                End With
            End If
            Return sValue
        Catch ex As SqlException
            AppState.HandleError(_sModule & GetString2(267832), ex.Message, sSQL)
            Return ""
        Catch ex As Exception
            AppState.HandleError(_sModule & GetString2(267836), ex.Message, "")
            Return ""
        Finally
            If oRst IsNot Nothing Then
                If Not oRst.IsClosed Then
                    oRst.Close()
                End If
                oRst = Nothing
            End If
            If oCmd IsNot Nothing Then
                oCmd.Parameters.Clear()
                oCmd = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Fills a late-bound target from a query. It reads a property of target by name and calls a
    ''' method on that property's object with no arguments before reading rows. For each row it
    ''' calls a second method on the same property object with one column value, and finally sets a
    ''' property of target to the year of AppState.ReferenceDate. All member names come from the
    ''' string table, so target must expose them; a missing member throws and the error is logged.
    ''' </summary>
    Public Sub FillReportObject(ByVal target As Object)
        Dim oCmd As SqlCommand
        Dim oRst As SqlDataReader
        Dim sSQL As String = ""
        oCmd = Nothing
        oRst = Nothing
        Try
            sSQL = GetString2(267840)
            sSQL = sSQL & GetString2(267844)
            sSQL = sSQL & GetString2(267848)
            sSQL = sSQL & GetString2(267852)
            sSQL = sSQL & GetString2(267856)
            ' The five fragments are joined first, then wrapped between a prefix and a suffix from
            ' the string table.
            sSQL = GetString2(267860) & sSQL & GetString2(267864)
            oCmd = New SqlCommand()
            With oCmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sSQL
                .Parameters.Clear()
                oRst = .ExecuteReader()
                ' This no-argument call runs once, before the row loop.
                CallByName(CallByName(target, GetString2(267868), CallType.Get), GetString2(267872), CallType.Method)
                While oRst.Read()
                    CallByName(CallByName(target, GetString2(267876), CallType.Get), GetString2(267880), CallType.Method, oRst(GetString2(267884)))
                End While
            End With
            ' The year is set even when the query returns no rows, but not when the query or a
            ' late-bound call throws.
            CallByName(target, GetString2(267888), CallType.Let, Year(AppState.ReferenceDate))
        Catch ex As SqlException
            AppState.HandleError(_sModule & GetString2(267892), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(_sModule & GetString2(267896), ex.Message, "")
        Finally
            If oRst IsNot Nothing Then oRst.Close()
            If oCmd IsNot Nothing Then oCmd.Parameters.Clear()
            oRst = Nothing
            oCmd = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Exports a PDF under AppState.ServerHost with a name built from the first positive id,
    ''' checked in the order lId1, lId2, lId3, each with its own string-table pattern;
    ''' ShowParameters mode adds the branch name. For example, lId1 0 and lId2 7 use the second
    ''' pattern with 7. If all three are 0 or less, nothing is exported.
    ''' </summary>
    Public Sub ExportReportFile(ByVal rptDoc As ReportDocument, ByVal lId1 As Integer, ByVal lId2 As Integer, ByVal lId3 As Integer)
        Dim sPath As String = ""
        Try
            If AppSettings.ShowParameters = True Then
                If lId1 > 0 Then
                    sPath = AppState.ServerHost & GetString2(267900) & AppState.BranchName & GetString2(267904) & lId1 & GetString2(267908)
                ElseIf lId2 > 0 Then
                    sPath = AppState.ServerHost & GetString2(267912) & AppState.BranchName & GetString2(267916) & lId2 & GetString2(267920)
                ElseIf lId3 > 0 Then
                    sPath = AppState.ServerHost & GetString2(267924) & AppState.BranchName & GetString2(267928) & lId3 & GetString2(267932)
                End If
            ElseIf lId1 > 0 Then
                sPath = AppState.ServerHost & GetString2(267936) & lId1 & GetString2(267940)
            ElseIf lId2 > 0 Then
                sPath = AppState.ServerHost & GetString2(267944) & lId2 & GetString2(267948)
            ElseIf lId3 > 0 Then
                sPath = AppState.ServerHost & GetString2(267952) & lId3 & GetString2(267956)
            End If
            ' ServerHost is created when missing even if no export follows; CreateDirectory also
            ' creates any missing parent folders.
            If Not Directory.Exists(AppState.ServerHost) Then Directory.CreateDirectory(AppState.ServerHost)
            If Not sPath = "" Then
                rptDoc.ExportToDisk(ExportFormatType.PortableDocFormat, sPath)
            End If
        Catch ex As Exception
            AppState.HandleError(_sModule & GetString2(267960), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Applies a bold 13.8 pt font, whose family comes from the string table, to the named text
    ''' object.
    ''' </summary>
    Public Sub SetFieldFont(ByVal lField As String, ByVal rptDoc As ReportDocument)
        Try
            FindTextObject(lField, rptDoc).ApplyFont(New Font(GetString2(267964), 13.8F, FontStyle.Bold))
        Catch ex As Exception
            AppState.HandleError(Me.ToString & GetString2(267968), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' In each ToolStrip of the viewer, finds the first item whose property, named in the string
    ''' table, equals a string-table value. That item is replaced by a new ToolStripButton at index
    ''' 0, which copies the item's image and tooltip through late binding and runs
    ''' ExportReportToFolder when clicked.
    ''' </summary>
    Public Sub ReplaceToolbarButtons(ByRef crRptViewer As CrystalReportViewer)
        Try
            For Each con As Object In crRptViewer.Controls
                If TypeOf con Is ToolStrip Then
                    For Each item As Object In CType(con, ToolStrip).Items
                        If CallByName(item, GetString2(267972), CallType.Get) = GetString2(267976) Then
                            Dim myButton As New ToolStripButton()
                            myButton.Image = CallByName(item, GetString2(267980), CallType.Get)
                            myButton.ToolTipText = CallByName(item, GetString2(267984), CallType.Get)
                            CType(con, ToolStrip).Items.Remove(item)
                            CType(con, ToolStrip).Items.Insert(0, myButton)
                            ' ExportReportToFolder takes no parameters, so AddHandler attaches it
                            ' to Click through relaxed delegate conversion.
                            AddHandler myButton.Click, AddressOf ExportReportToFolder
                            ' Exit For is needed because Remove and Insert changed the Items
                            ' collection being enumerated, and continuing that For Each would
                            ' throw. Only the inner loop ends; the outer loop keeps scanning the
                            ' viewer's other controls.
                            Exit For
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
            AppState.HandleError(Me.ToString & GetString2(267988), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Click handler that exports _rdSetup, set through ReportDocument, into the ReportsPath
    ''' folder. It writes Excel when AppState.InfoCount is 1 and PDF otherwise, with a matching
    ''' extension. The name is branch, report name, optional suffix, date part, then hour, minute
    ''' and second from ApplyTimeOffset(Now). Any failure, including an unset ReportDocument, is
    ''' logged.
    ''' </summary>
    Public Sub ExportReportToFolder()
        Dim sPath As String
        Dim sPathName As String
        Dim sFilename As String
        sPath = ""
        Dim lsExt As String = ""
        sPathName = ""
        sFilename = ""
        Try
            ' This needs IsDebugMode and an existing OutputFolder whatever ShowParameters is,
            ' although ReportsPath picks its base folder from ShowParameters.
            If Not AppState.IsDebugMode Then Exit Sub
            ' A missing OutputFolder stops the export after a message, with no file written.
            If Not Directory.Exists(AppState.OutputFolder) Then
                zaldetiaMsgBox.Show(GetString2(267992), AppState.AppTitle, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' The date text is reshaped by the same two rules as in ExportGridToHtml.
            sFilename = _sFilename
            If sFilename.Contains(GetString2(267996)) Then
                sFilename = Split(sFilename, GetString2(268000))(0).Substring(0, 3) & GetString2(268004) & Split(sFilename, GetString2(268008))(1)
            ElseIf Len(sFilename) = 8 And IsNumeric(sFilename) Then
                sFilename = sFilename.Substring(6) & GetString2(268012) & MonthName(CInt(sFilename.Substring(4, 2))).Substring(0, 3) & GetString2(268016) & sFilename.Substring(0, 4)
            End If
            ' The extension and the export format are both chosen by this same InfoCount test, so
            ' they stay matched; 1 is the only Excel case, as in ExportReportToDisk.
            If AppState.InfoCount = 1 Then
                lsExt = GetString2(268020)
            Else
                lsExt = GetString2(268024)
            End If
            sPathName = ReportsPath()
            If Not Directory.Exists(sPathName) Then
                Directory.CreateDirectory(sPathName)
            End If
            sPath = sPathName & AppState.BranchName & GetString2(268028) & _sReport & GetString2(268032)
            ' The suffix and its separator are added only when FileSuffix is non-empty, so files
            ' without a suffix go straight from report name to date part.
            If Not _sSuffix = "" Then sPath = sPath & _sSuffix & GetString2(268036)
            Dim d As Date = AppState.ApplyTimeOffset(Now)
            sPath = sPath & sFilename & GetString2(268040) & String.Format(GetString2(268044), d.Hour) & String.Format(GetString2(268048), d.Minute) & String.Format(GetString2(268052), d.Second) & lsExt
            If AppState.InfoCount = 1 Then
                _rdSetup.ExportToDisk(ExportFormatType.Excel, sPath)
            Else
                _rdSetup.ExportToDisk(ExportFormatType.PortableDocFormat, sPath)
            End If
            zaldetiaMsgBox.Show(GetString2(268056), AppState.AppTitle, MessageBoxIcon.Information)
        Catch ex As Exception
            AppState.HandleError(Me.ToString & GetString2(268060), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same path choice, date reshaping, return rules and OpenFileIfExists follow-up as
    ''' ExportGridToHtml, writing the file with ExportToXML.
    ''' </summary>
    Public Function ExportGridToXml(ByVal gReport As Grid) As Boolean
        Dim dlg As SaveFileDialog = Nothing
        Dim sPath As String = ""
        Dim sPathName As String
        Dim sFilename As String = ""
        sPathName = ""
        Try
            sFilename = _sFilename
            If sFilename.Contains(GetString2(268064)) Then
                sFilename = Split(sFilename, GetString2(268068))(0).Substring(0, 3) & GetString2(268072) & Split(sFilename, GetString2(268076))(1)
            ElseIf Len(sFilename) = 8 And IsNumeric(sFilename) Then
                sFilename = sFilename.Substring(6) & GetString2(268080) & MonthName(CInt(sFilename.Substring(4, 2))).Substring(0, 3) & GetString2(268084) & sFilename.Substring(0, 4)
            End If
            If AppSettings.ShowParameters = True Then
                If Not AppState.IsDebugMode Then Return False
                If Not Directory.Exists(AppState.OutputFolder) Then
                    zaldetiaMsgBox.Show(GetString2(268088), AppState.AppTitle, MessageBoxIcon.Information)
                    Return False
                End If
                sPathName = ReportsPath()
                If Not Directory.Exists(sPathName) Then Directory.CreateDirectory(sPathName)
                Dim d As Date = AppState.ApplyTimeOffset(Now)
                sPath = sPathName & AppState.BranchName & GetString2(268092) & _sReport & GetString2(268096) & sFilename & GetString2(268100) & String.Format(GetString2(268104), d.Hour) & String.Format(GetString2(268108), d.Minute) & String.Format(GetString2(268112), d.Second) & GetString2(268116)
            ElseIf AppState.HasExportFolder = True Then
                sPathName = ReportsPath()
                If Not Directory.Exists(sPathName) Then Directory.CreateDirectory(sPathName)
                ' As in the other grid exports, this branch uses the local clock and leaves out
                ' the branch name.
                sPath = sPathName & _sReport & GetString2(268120) & sFilename & GetString2(268124) & String.Format(GetString2(268128), Date.Now.Hour) & String.Format(GetString2(268132), Date.Now.Minute) & String.Format(GetString2(268136), Date.Now.Second) & GetString2(268140)
            Else
                dlg = New SaveFileDialog()
                dlg.InitialDirectory = AppState.AppDataFolder
                dlg.Filter = GetString2(268144)
                If dlg.ShowDialog() = DialogResult.OK Then sPath = dlg.FileName
            End If
            If Not sPath = "" Then
                ' The success message follows the write, so a failed write reaches the Catch
                ' without showing a message.
                gReport.ExportToXML(sPath)
                zaldetiaMsgBox.Show(GetString2(268148), AppState.AppTitle, MessageBoxIcon.Information)
                If Not AppSettings.ShowParameters = True Then SalesHelpers.OpenFileIfExists(sPath)
            End If
            Return True
        Catch ex As Exception
            AppState.HandleError(Me.ToString & GetString2(268152), ex.Message, "")
            ExportGridToXml = False
        Finally
            dlg = Nothing
        End Try
    End Function

End Class
