' Loads a Crystal report file, fills its text objects from application state and from one database
' row, then shows, exports or prints it. A caller sets the record IDs and the print and export
' flags through ShowReport, which opens the form modally. The Load handler creates the controller
' and document, then runs the header, address-line, data-fill and field-fill steps in that order
' before attaching the viewer. Whenever both IDs are positive, the primary ID wins everywhere.
' Errors go to AppState.HandleError with errorSource as a prefix and are not rethrown, so each
' later step still runs after an earlier one fails.
Option Explicit On

Imports ComponentFactory.Krypton.Toolkit
Imports Resources2

Partial Public Class ReportViewerForm6
    Inherits KryptonForm

    'Internal
    Private reportDocument As CrystalDecisions.CrystalReports.Engine.ReportDocument
    ''' <summary>
    ''' Created in the constructor but only docked, added to Controls and bound to reportDocument at
    ''' the end of Load, after every field has been written.
    ''' </summary>
    Private reportViewer As CrystalDecisions.Windows.Forms.CrystalReportViewer

    ''' <summary>
    ''' Prefix for every HandleError call; each method appends its own string-table suffix so the
    ''' report names the failing step.
    ''' </summary>
    Private errorSource As String
    ''' <summary>
    ''' Filled by FillDataTable; FillReportFields reads only row 0 and skips all field writes when
    ''' the table has no rows.
    ''' </summary>
    Private reportData As Data.DataTable
    ''' <summary>
    ''' Starts empty from the constructor; FillReportFields appends each non-empty part, adding a
    ''' separator only once something is already present.
    ''' </summary>
    Private addressText As String
    Private salutationText As String
    ''' <summary>
    ''' Together with currentSecondaryId this selects the query, the controller call and the export
    ''' file name, and a positive value here takes precedence in every one of those choices.
    ''' </summary>
    Private currentPrimaryId As Integer
    Private currentSecondaryId As Integer
    ''' <summary>
    ''' Read only in Load; export is checked first and closes the form, so when both flags are set
    ''' the report is exported and never printed.
    ''' </summary>
    Private printOnLoad As Boolean
    Private exportOnLoad As Boolean
    Private reportController As ReportController


    Public Sub New()

        reportViewer = New CrystalDecisions.Windows.Forms.CrystalReportViewer
        errorSource = StringTable.GetString2(342852)

        'Defaults
        addressText = ""
        salutationText = ""
        printOnLoad = False
        exportOnLoad = False

        ' Stays Nothing until Load creates it, so the header, address and fill methods only work
        ' once Load has run.
        reportController = Nothing

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Stores the IDs and flags before ShowDialog, because ShowDialog raises Load, which reads
    ''' them; ShowReport returns only after the form closes.
    ''' </summary>
    Public Sub ShowReport(ByVal primaryId As Integer, ByVal secondaryId As Integer, ByVal doPrint As Boolean, Optional ByVal doExport As Boolean = False)

        Try

            currentPrimaryId = primaryId
            currentSecondaryId = secondaryId
            printOnLoad = doPrint
            exportOnLoad = doExport

            ShowDialog()

        Catch ex As Exception
            AppState.HandleError(errorSource & StringTable.GetString2(342856), ex.Message, "")

        End Try

    End Sub

#Region " Set Report Parameters "

    ''' <summary>
    ''' Writes application-state values into four named text objects, then applies a font to a field
    ''' through the controller; needs reportDocument loaded and reportController created.
    ''' </summary>
    Private Sub SetReportHeader()

        Try
            With reportController
                .FindTextObject(StringTable.GetString2(342860), reportDocument).Text = AppState.headerText1
                .FindTextObject(StringTable.GetString2(342864), reportDocument).Text = AppState.CurrentUser
                .FindTextObject(StringTable.GetString2(342868), reportDocument).Text = AppState.ContactInfo
                ' The e-mail text object gets a fixed string-table prefix followed by
                ' AppState.Email.
                .FindTextObject(StringTable.GetString2(342872), reportDocument).Text = StringTable.GetString2(342876) + AppState.Email
            End With

            reportController.SetFieldFont(StringTable.GetString2(342880), reportDocument)
        Catch ex As Exception
            AppState.HandleError(errorSource & StringTable.GetString2(342884), ex.Message, "")

        End Try

    End Sub

    ''' <summary>
    ''' Each assignment reads a template text object's current text, replaces a string-table token
    ''' with the application name or contact e-mail, and writes the result back; it must run after
    ''' the document is loaded so the template text is present.
    ''' </summary>
    Private Sub SetAddressLines()

        Try
            With reportController

                '--Clean Addesslines
                .FindTextObject(StringTable.GetString2(342888), reportDocument).Text = .FindTextObject(StringTable.GetString2(342892), reportDocument).Text.ToString.Replace(StringTable.GetString2(342896), AppState.AppName)
                .FindTextObject(StringTable.GetString2(342900), reportDocument).Text = .FindTextObject(StringTable.GetString2(342904), reportDocument).Text.ToString.Replace(StringTable.GetString2(342908), AppState.ContactEmail)
            End With

        Catch ex As Exception
            AppState.HandleError(errorSource & StringTable.GetString2(342912), ex.Message, "")

        End Try

    End Sub

#End Region

#Region " Fill Data Table "

    ''' <summary>
    ''' Builds a one-parameter text query for whichever ID is positive and fills reportData with the
    ''' result.
    ''' </summary>
    Private Sub FillDataTable()

        Dim TradesmanID As Integer
        Dim cn As Data.SqlClient.SqlDataAdapter
        Dim sSQL As String


        sSQL = ""
        TradesmanID = 0
        cn = Nothing

        Try
            ' With primaryId 5 and secondaryId 9, the first query runs with 5; with neither
            ' positive, sSQL stays empty and the fill raises an error, leaving reportData as the
            ' empty table created below.
            If currentPrimaryId > 0 Then
                sSQL = StringTable.GetString2(342916)
                TradesmanID = currentPrimaryId
            ElseIf currentSecondaryId > 0 Then
                sSQL = StringTable.GetString2(342920)
                TradesmanID = currentSecondaryId
            End If

            ' Created before the query runs, so reportData is a valid but empty table even when
            ' the fill fails, and FillReportFields then skips its work.
            reportData = New Data.DataTable
            cn = New Data.SqlClient.SqlDataAdapter

            cn.SelectCommand = New System.Data.SqlClient.SqlCommand
            With cn.SelectCommand
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sSQL
                .Parameters.Clear()
                ' The single parameter's name comes from the string table and is bound to
                ' whichever ID was chosen above.
                .Parameters.AddWithValue(StringTable.GetString2(342924), TradesmanID)
            End With
            ' The adapter opens AppState.DbConnection for the fill if it is closed and returns it
            ' to its prior state afterwards.
            cn.Fill(reportData)
            cn.Dispose()

        Catch ex As SqlClient.SqlException
            ' SQL errors include the query text and ID in the detail argument; any other error
            ' passes only its message.
            AppState.HandleError(errorSource & StringTable.GetString2(342928), ex.Message, sSQL & StringTable.GetString2(342932) & CStr(TradesmanID))
        Catch ex As Exception
            AppState.HandleError(errorSource & StringTable.GetString2(342936), ex.Message, "")
        Finally
            ' Runs on success and failure alike, disposing the command before the adapter.
            If cn IsNot Nothing Then
                If cn.SelectCommand IsNot Nothing Then cn.SelectCommand.Dispose()
                cn.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Writes address, salutation, totals, IDs and notes from row 0 of reportData into text
    ''' objects, then hides four objects.
    ''' </summary>
    Private Sub FillReportFields()

        Dim Salutation As String
        Dim FirstNames As String
        Dim Surname As String

        Dim DueProcess As String

        Salutation = ""
        FirstNames = ""
        Surname = ""

        Try

            If reportData.Rows.Count > 0 Then

                ' Each block tests one column and appends another; if the first tested column is
                ' empty and the second holds "X", addressText becomes "X" with no leading
                ' separator.
                If reportData.Rows(0)(StringTable.GetString2(342940)) <> "" Then
                    addressText = CStr(addressText & reportData.Rows(0)(StringTable.GetString2(342944)))
                End If
                If reportData.Rows(0)(StringTable.GetString2(342948)) <> "" Then
                    If addressText <> "" Then addressText = addressText & StringTable.GetString2(342952)
                    addressText = CStr(addressText & reportData.Rows(0)(StringTable.GetString2(342956)))
                End If
                If reportData.Rows(0)(StringTable.GetString2(342960)) <> "" Then
                    If addressText <> "" Then addressText = addressText & StringTable.GetString2(342964)
                    addressText = CStr(addressText & reportData.Rows(0)(StringTable.GetString2(342968)))
                End If
                If reportData.Rows(0)(StringTable.GetString2(342972)) <> "" Then
                    If addressText <> "" Then addressText = addressText & StringTable.GetString2(342976)
                    addressText = CStr(addressText & reportData.Rows(0)(StringTable.GetString2(342980)))
                End If
                If reportData.Rows(0)(StringTable.GetString2(342984)) <> "" Then
                    If addressText <> "" Then addressText = addressText & StringTable.GetString2(342988)
                    addressText = CStr(addressText & reportData.Rows(0)(StringTable.GetString2(342992)))
                End If

                ' The second argument is 2 for the primary ID and 3 for the secondary one;
                ' Salutation and FirstNames start empty and salutationText is built from whatever
                ' they hold after this call.
                If currentPrimaryId > 0 Then
                    reportController.LoadInvoiceTotals(currentPrimaryId, 2, Salutation, FirstNames, False)
                ElseIf currentSecondaryId > 0 Then
                    reportController.LoadInvoiceTotals(currentSecondaryId, 3, Salutation, FirstNames, False)
                End If


                ' With no first names the salutation stands alone; otherwise a string-table
                ' separator joins the two.
                If FirstNames = "" Then
                    salutationText = Salutation
                Else
                    salutationText = CStr(Salutation & StringTable.GetString2(342996) & FirstNames)
                End If

                With reportController
                    ' The same addressText goes into two text objects, here and three lines down.
                    .FindTextObject(StringTable.GetString2(343000), reportDocument).Text = addressText
                    .FindTextObject(StringTable.GetString2(343004), reportDocument).Text = salutationText
                    .FindTextObject(StringTable.GetString2(343008), reportDocument).Text = Format(reportData.Rows(0)(StringTable.GetString2(343012)), StringTable.GetString2(343016))
                    .FindTextObject(StringTable.GetString2(343020), reportDocument).Text = addressText

                    DueProcess = ""
                    DueProcess = StringTable.GetString2(343024)

                    .FindTextObject(StringTable.GetString2(343028), reportDocument).Text = DueProcess
                    .FindTextObject(StringTable.GetString2(343032), reportDocument).Text = CStr(reportData.Rows(0)(StringTable.GetString2(343036)))
                    .FindTextObject(StringTable.GetString2(343040), reportDocument).Text = ""

                    ' Only one of two text objects is filled, chosen with the same primary-first
                    ' precedence, each with its own prefix and the ID.
                    If currentPrimaryId > 0 Then
                        .FindTextObject(StringTable.GetString2(343044), reportDocument).Text = StringTable.GetString2(343048) & CStr(currentPrimaryId)
                    Else
                        .FindTextObject(StringTable.GetString2(343052), reportDocument).Text = StringTable.GetString2(343056) & CStr(currentSecondaryId)
                    End If

                    .FindTextObject(StringTable.GetString2(343060), reportDocument).Text = Format(reportData.Rows(0)(StringTable.GetString2(343064)), StringTable.GetString2(343068))
                    .FindTextObject(StringTable.GetString2(343072), reportDocument).Text = Format(reportData.Rows(0)(StringTable.GetString2(343076)), StringTable.GetString2(343080))
                    .FindTextObject(StringTable.GetString2(343084), reportDocument).Text = Format(reportData.Rows(0)(StringTable.GetString2(343088)), StringTable.GetString2(343092))

                    .FindTextObject(StringTable.GetString2(343096), reportDocument).Text = CStr(reportData.Rows(0)(StringTable.GetString2(343100)))
                    .FindTextObject(StringTable.GetString2(343104), reportDocument).Text = CStr(reportData.Rows(0)(StringTable.GetString2(343108)))

                    ' Runs a separate query; an empty string comes back if it fails.
                    .FindTextObject(StringTable.GetString2(343112), reportDocument).Text = GetReportNote()
                    .FindTextObject(StringTable.GetString2(343116), reportDocument).Text = StringTable.GetString2(343120) & AppState.headerText1
                    .FindTextObject(StringTable.GetString2(343124), reportDocument).Text = AppState.DisabledMessage



                    ' Footer and dates are delegated to the controller, which locates its own
                    ' objects by the names passed.
                    .SetReportFooter(reportDocument, StringTable.GetString2(343128))
                    .SetReportDates(reportDocument, StringTable.GetString2(343132), StringTable.GetString2(343136))

                    ' These four objects are suppressed so they do not render in the viewer,
                    ' export or printout.
                    .FindTextObject(StringTable.GetString2(343140), reportDocument).ObjectFormat.EnableSuppress = True

                    .FindTextObject(StringTable.GetString2(343144), reportDocument).ObjectFormat.EnableSuppress = True

                    .FindTextObject(StringTable.GetString2(343148), reportDocument).ObjectFormat.EnableSuppress = True

                    .FindTextObject(StringTable.GetString2(343152), reportDocument).ObjectFormat.EnableSuppress = True

                End With

            End If

        Catch ex As Exception
            AppState.HandleError(errorSource & StringTable.GetString2(343156), ex.Message, "")

        End Try

    End Sub

    ''' <summary>
    ''' Returns a note by running a parameterised query through DatabaseModule for whichever ID is
    ''' positive, primary first; the ID is passed as a string in a name-to-value dictionary, and any
    ''' error yields an empty string.
    ''' </summary>
    Private Function GetReportNote() As String

        Dim ID As Integer
        Dim sSQL As String
        Dim dt As Dictionary(Of String, String)

        sSQL = ""
        ID = 0
        dt = Nothing

        Try
            If currentPrimaryId > 0 Then
                ID = currentPrimaryId
                sSQL = StringTable.GetString2(343160)
            ElseIf currentSecondaryId > 0 Then
                ID = currentSecondaryId
                sSQL = StringTable.GetString2(343164)
            End If

            dt = New Dictionary(Of String, String)
            dt.Add(StringTable.GetString2(343168), CStr(ID))
            GetReportNote = DatabaseModule.QueryStringWithParameters(sSQL, dt)

        Catch ex As SqlClient.SqlException
            AppState.HandleError(errorSource & StringTable.GetString2(343172), ex.Message, sSQL & StringTable.GetString2(343176) & CStr(ID))
            GetReportNote = ""

        Catch ex As Exception
            AppState.HandleError(errorSource & StringTable.GetString2(343180), ex.Message, "")
            GetReportNote = ""

        Finally
            dt = Nothing

        End Try

    End Function
#End Region

#Region " Form Events "

    ''' <summary>
    ''' Clears the viewer's source before closing and disposing the document, so the viewer no
    ''' longer holds a disposed document.
    ''' </summary>
    Private Sub ReportViewerForm6_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Try

            reportViewer.ReportSource = Nothing

            If reportDocument IsNot Nothing Then
                reportDocument.Close()
                reportDocument.Dispose()
            End If
            ' Set to Nothing even when it was already Nothing, together with the data and
            ' controller, so nothing from this run stays referenced by the form.
            reportDocument = Nothing

            reportData = Nothing
            reportController = Nothing

        Catch ex As Exception
            AppState.HandleError(errorSource & StringTable.GetString2(343184), ex.Message, "")

        End Try

    End Sub

    ''' <summary>
    ''' Order matters: the controller and document must exist before the header and address steps,
    ''' and FillDataTable must run before FillReportFields reads reportData.
    ''' </summary>
    Private Sub ReportViewerForm6_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim RptName As String
        RptName = ""

        Try
            Icon = My.Forms.TapeChartForm.Icon
            AllowFormChrome = AppState.allowFormChrome
            Text = StringTable.GetString2(343188)

            reportController = New ReportController

            ' The report file path is AppState.LicenseKey followed by a string-table suffix; a
            ' load failure skips every later step in this handler.
            RptName = AppState.LicenseKey & StringTable.GetString2(343192)
            reportDocument = New CrystalDecisions.CrystalReports.Engine.ReportDocument
            reportDocument.Load(RptName)

            SetReportHeader()
            SetAddressLines()
            FillDataTable()
            FillReportFields()

            'Add rptView to Form
            With reportViewer
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False

            End With
            Controls.Add(reportViewer)
            reportViewer.ReportSource = reportDocument

            'Export to Disk
            If exportOnLoad = True Then

                ' The export folder is created when missing so ExportToDisk has a target
                ' directory.
                If System.IO.Directory.Exists(AppState.ServerHost) = False Then System.IO.Directory.CreateDirectory(AppState.ServerHost)

                ' When ShowParameters is False the file name is ServerHost, a prefix, the ID and a
                ' suffix; when True, AppState.BranchName is inserted after ServerHost, so ID 42
                ' yields ServerHost, prefix, branch, separator, "42", suffix.
                If AppSettings.ShowParameters = False Then
                    'Export to Hard Drive
                    If currentPrimaryId > 0 Then
                        reportDocument.ExportToDisk(CrystalDecisions.Shared.ExportFormatType.Excel, AppState.ServerHost & StringTable.GetString2(343196) & CStr(currentPrimaryId) & StringTable.GetString2(343200))
                    ElseIf currentSecondaryId > 0 Then
                        reportDocument.ExportToDisk(CrystalDecisions.Shared.ExportFormatType.Excel, AppState.ServerHost & StringTable.GetString2(343204) & CStr(currentSecondaryId) & StringTable.GetString2(343208))
                    End If

                Else
                    'Export to Network
                    If currentPrimaryId > 0 Then
                        reportDocument.ExportToDisk(CrystalDecisions.Shared.ExportFormatType.Excel, AppState.ServerHost & StringTable.GetString2(343212) & AppState.BranchName & StringTable.GetString2(343216) & CStr(currentPrimaryId) & StringTable.GetString2(343220))
                    ElseIf currentSecondaryId > 0 Then
                        reportDocument.ExportToDisk(CrystalDecisions.Shared.ExportFormatType.Excel, AppState.ServerHost & StringTable.GetString2(343224) & AppState.BranchName & StringTable.GetString2(343228) & CStr(currentSecondaryId) & StringTable.GetString2(343232))
                    End If

                End If

                ' Closing here raises FormClosed cleanup, and Exit Sub keeps the print step from
                ' running on a closed form.
                Close()

                Exit Sub
            End If

            'Print Report 
            If printOnLoad = True Then
                ' Copies come from AppState.DefaultCopies and collation is on; a start and end
                ' page of 0 prints every page.
                reportDocument.PrintToPrinter(AppState.DefaultCopies, True, 0, 0)
                ' After printing the form closes at once; with neither flag set it stays open
                ' showing the viewer.
                Close()

            End If

        Catch ex As Exception
            ' Any failure in the steps above lands here, leaving the form open with whatever parts
            ' had already been applied.
            AppState.HandleError(errorSource & StringTable.GetString2(343236), ex.Message, "")

        End Try

    End Sub

#End Region

End Class
