' Builds one Crystal report for a single record, then shows it, prints it or exports it to PDF. A
' caller passes the record id, report type and print/export flags to ShowReport, which opens the
' form modally, and the Load handler does the rest in a fixed order. It loads the layout file,
' fills the typed dataset and the report's text objects through the helper methods, binds the
' dataset, then takes one of three output paths. The helpers share state through fields: recordId
' and reportTypeId pick their queries, and LoadRecordInfo sets nameText and fileSuffix for later
' steps. Each step catches its own exceptions and reports them through AppState.HandleError, so a
' failed step does not stop the steps after it.
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.IO
Imports System.ComponentModel
Imports CrystalDecisions.Windows.Forms
Imports System.Data.SqlClient

Public Class ReportViewerForm15

    ''' <summary>
    ''' Prefixed to the context text of every AppState.HandleError call in this form.
    ''' </summary>
    Private moduleName As String = Resources2.StringTable.GetString2(375620)

    'Declare necessary variables
    Private reportData As ReportDataSet24
    Private crystalReport As ReportDocument 'Reference to report file
    ''' <summary>
    ''' Created with the form but added to Controls only on the on-screen path. The export and print
    ''' paths never show it.
    ''' </summary>
    Private reportViewer As New CrystalDecisions.Windows.Forms.CrystalReportViewer
    ''' <summary>
    ''' Set by ShowReport before ShowDialog. Load uses it as the query parameter in LoadRecordInfo
    ''' and LoadCharges and in export file names. LoadAddress does nothing unless it is greater than
    ''' zero.
    ''' </summary>
    Private recordId As Integer 'holds the child form ID from the calling form

    ''' <summary>
    ''' Both stay empty if the LoadRecordInfo query returns no rows. fileSuffix is also handed to
    ''' the controller for the toolbar.
    ''' </summary>
    Private nameText As String = ""
    Private fileSuffix As String = ""

    'Variables to calculate charges then pass to the formula 

    Private totalCharge As Double 'total charge
    ''' <summary>
    ''' LoadCharges resets all three totals to zero first, so they only ever hold the sums for the
    ''' current record.
    ''' </summary>
    Private totalDeduction As Double 'total deduction
    Private netAmount As Double 'net amount

    ''' <summary>
    ''' Chooses the SQL in LoadRecordInfo and LoadCharges (2 or 3, 7, anything else), the export
    ''' file name (2, 7, 0) and the toolbar ReportKind (2, 7, 8).
    ''' </summary>
    Private reportTypeId As Integer 'report ID
    Private controller As ReportController

    ''' <summary>
    ''' Load tests exportOnly before printOnly, so when both are True the report is exported and not
    ''' printed.
    ''' </summary>
    Private printOnly As Boolean
    Private exportOnly As Boolean

    ''' <summary>
    ''' Also runs when Load calls Me.Close on the export, print or cancelled-print paths. The report
    ''' document is closed and disposed once its output has been produced.
    ''' </summary>
    Private Sub ReportViewerForm15_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

        controller = Nothing
        reportData = Nothing
        reportViewer = Nothing
        ' crystalReport is still Nothing if Load failed before creating it, so the Close and
        ' Dispose calls are guarded.
        If crystalReport IsNot Nothing Then
            crystalReport.Close()
            crystalReport.Dispose()
        End If
        crystalReport = Nothing

    End Sub

    Public Sub New()
        Me.InitializeComponent()
    End Sub

    ''' <summary>
    ''' The order matters. The report must be loaded before any helper looks up its objects,
    ''' LoadRecordInfo must run before SetReportTexts, and SetDataSource must come after every table
    ''' is filled.
    ''' </summary>
    Private Sub ReportViewerForm15_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Dim reportPath As String = ""

        Try
            Me.Icon = CType(My.Forms.TapeChartForm, System.Windows.Forms.Form).Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            controller = New ReportController
            'Create instance of ReportDocument
            'Simply change the .rpt file name below to use any 
            'Crystal Report.
            reportPath = AppState.LicenseKey + Resources2.StringTable.GetString2(375624)
            crystalReport = New ReportDocument
            ' If the file is missing or unreadable, this throws and the general Catch reports it.
            ' None of the later steps run.
            crystalReport.Load(reportPath)
            reportData = New ReportDataSet24
            ' Fills nameText and fileSuffix, which SetReportTexts writes into the report on the
            ' next lines.
            Call LoadRecordInfo()
            Call SetHeaderTexts()
            Call SetReportTexts()
            ' Puts the logo and four header texts in their default positions. The branch below may
            ' then override part of that layout.
            Call LoadLogoData()

            ' Reads the first row of a reportData table, so that table must already hold a row.
            ' With no row, Rows(0) throws and the outer Catch reports the error. A non-null value
            ' switches to the alternate header: four texts, a blob and a line are hidden, and
            ' another blob is shown at a fixed size at the left edge. A null value suppresses a
            ' whole section and hides one blob instead.
            If Not IsDBNull(reportData.Tables(Resources2.StringTable.GetString2(375628)).Rows(0).Item(Resources2.StringTable.GetString2(375632))) Then
                Call controller.SetReportHeaders(crystalReport, Resources2.StringTable.GetString2(375636), Resources2.StringTable.GetString2(375640), Resources2.StringTable.GetString2(375644), Resources2.StringTable.GetString2(375648))
                controller.FindTextObject(Resources2.StringTable.GetString2(375652), crystalReport).ObjectFormat.EnableSuppress = True
                controller.FindTextObject(Resources2.StringTable.GetString2(375656), crystalReport).ObjectFormat.EnableSuppress = True
                controller.FindTextObject(Resources2.StringTable.GetString2(375660), crystalReport).ObjectFormat.EnableSuppress = True
                controller.FindTextObject(Resources2.StringTable.GetString2(375664), crystalReport).ObjectFormat.EnableSuppress = True
                controller.FindBlobFieldObject(Resources2.StringTable.GetString2(375668), crystalReport).ObjectFormat.EnableSuppress = True
                controller.FindLineObject(Resources2.StringTable.GetString2(375672), crystalReport).ObjectFormat.EnableSuppress = True
                With controller.FindBlobFieldObject(Resources2.StringTable.GetString2(375676), crystalReport)
                    .ObjectFormat.EnableSuppress = False
                    .Height = 1270
                    .Width = 11520
                    .Left = 0
                End With
            Else
                crystalReport.ReportDefinition.Sections(Resources2.StringTable.GetString2(375680)).SectionFormat.EnableSuppress = True
                controller.FindBlobFieldObject(Resources2.StringTable.GetString2(375684), crystalReport).ObjectFormat.EnableSuppress = True
            End If
            'Call to calculate charge from database
            Call LoadCharges()
            ' Skipped inside LoadAddress when recordId is zero or negative.
            Call LoadAddress()

            ' Binds the dataset only after LoadCharges has filled its table, so the report is
            ' given the finished charge rows.
            crystalReport.SetDataSource(reportData)

            'Send report to our Report Viewer 
            reportViewer.ReportSource = crystalReport

            If exportOnly Then
                ' CreateDirectory also creates any missing parent folders.
                If Not Directory.Exists(AppState.ServerHost) Then
                    Directory.CreateDirectory(AppState.ServerHost)
                End If

                ' With ShowParameters on, the file name also includes AppState.BranchName. In both
                ' cases reportTypeId picks the name pattern and recordId is part of the name.
                If AppSettings.ShowParameters Then
                    ' A reportTypeId other than 2, 7 or 0 writes no file, but the form still
                    ' closes below.
                    If reportTypeId = 2 Then
                        crystalReport.ExportToDisk(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat, AppState.ServerHost & Resources2.StringTable.GetString2(375688) & AppState.BranchName & Resources2.StringTable.GetString2(375692) & recordId & Resources2.StringTable.GetString2(375696))
                    ElseIf reportTypeId = 7 Then
                        crystalReport.ExportToDisk(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat, AppState.ServerHost & Resources2.StringTable.GetString2(375700) & AppState.BranchName & Resources2.StringTable.GetString2(375704) & recordId & Resources2.StringTable.GetString2(375708))
                    ElseIf reportTypeId = 0 Then
                        crystalReport.ExportToDisk(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat, AppState.ServerHost & Resources2.StringTable.GetString2(375712) & AppState.BranchName & Resources2.StringTable.GetString2(375716) & recordId & Resources2.StringTable.GetString2(375720))
                    End If
                Else
                    If reportTypeId = 2 Then
                        crystalReport.ExportToDisk(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat, AppState.ServerHost & Resources2.StringTable.GetString2(375724) & recordId & Resources2.StringTable.GetString2(375728))
                    ElseIf reportTypeId = 7 Then
                        crystalReport.ExportToDisk(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat, AppState.ServerHost & Resources2.StringTable.GetString2(375732) & recordId & Resources2.StringTable.GetString2(375736))
                    ElseIf reportTypeId = 0 Then
                        crystalReport.ExportToDisk(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat, AppState.ServerHost & Resources2.StringTable.GetString2(375740) & recordId & Resources2.StringTable.GetString2(375744))
                    End If
                End If

                ' Closing here raises FormClosing, which disposes the report. Load then returns
                ' without touching it again.
                Me.Close()
            ElseIf printOnly Then
                ' One copy, collated. Page bounds of 0 and 0 print every page. If the user
                ' cancels, the Win32Exception handler below closes the form.
                crystalReport.PrintToPrinter(1, True, 0, 0)
                Me.Close()
            Else
                With reportViewer
                    .Dock = DockStyle.Fill
                    .DisplayGroupTree = False
                End With
                Me.Controls.Add(reportViewer)

                ' The custom toolbar is set up only when ShowParameters is on. Otherwise the
                ' viewer keeps its own toolbar.
                If AppSettings.ShowParameters Then

                    With controller
                        .FileSuffix = fileSuffix
                        .ReportName = Resources2.StringTable.GetString2(375748)
                        .ReportDate = DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True)

                        ' Maps report types 2, 7 and 8 to kinds 12, 11 and 10. Any other type
                        ' leaves the controller's ReportKind as it was.
                        If reportTypeId = 2 Then
                            .ReportKind = 12
                        ElseIf reportTypeId = 7 Then
                            .ReportKind = 11
                        ElseIf reportTypeId = 8 Then
                            .ReportKind = 10
                        End If

                        .ReportDocument = crystalReport
                        .ReplaceToolbarButtons(reportViewer)
                    End With
                End If
            End If

        Catch ex As Win32Exception
            ' 1223 is the Win32 code of a cancelled print.
            If (ex.NativeErrorCode = 1223) Then 'on cancel print
                Me.Close()
            Else
                AppState.HandleError(moduleName & Resources2.StringTable.GetString2(375752), ex.Message, "")
            End If
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(375756), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Refills the logo table through the shared AppState.SqlAdapter, then lays out the header. The
    ''' layout first hides the logo blob and sets four texts to Left 60. It then shows the blob and
    ''' moves the texts to Left 1560 if the first row's logo column is not empty. If the query
    ''' returns no rows, Rows(0) throws, the error is reported and the default layout stays.
    ''' </summary>
    Private Sub LoadLogoData()

        Dim sql As String = ""

        Try
            sql = Resources2.StringTable.GetString2(375760)

            ' SqlDataAdapter.Fill appends rows to a table, so the table is cleared first to keep
            ' old rows from piling up.
            reportData.Tables(Resources2.StringTable.GetString2(375764)).Rows.Clear()

            ' Stored in a shared AppState field, replaced on each call and disposed right after
            ' the Fill.
            AppState.SqlAdapter = New SqlDataAdapter(sql, AppState.DbConnection)

            AppState.SqlAdapter.Fill(reportData, Resources2.StringTable.GetString2(375768))


            AppState.SqlAdapter.Dispose()

            controller.FindBlobFieldObject(Resources2.StringTable.GetString2(375772), crystalReport).ObjectFormat.EnableSuppress = True
            controller.FindTextObject(Resources2.StringTable.GetString2(375776), crystalReport).Left = 60
            controller.FindTextObject(Resources2.StringTable.GetString2(375780), crystalReport).Left = 60
            controller.FindTextObject(Resources2.StringTable.GetString2(375784), crystalReport).Left = 60
            controller.FindTextObject(Resources2.StringTable.GetString2(375788), crystalReport).Left = 60

            ' DBNull.ToString() returns an empty string, so a null logo counts the same as an
            ' empty one.
            If Len(reportData.Tables(Resources2.StringTable.GetString2(375792)).Rows(0).Item(Resources2.StringTable.GetString2(375796)).ToString()) > 0 Then
                controller.FindBlobFieldObject(Resources2.StringTable.GetString2(375800), crystalReport).ObjectFormat.EnableSuppress = False
                controller.FindTextObject(Resources2.StringTable.GetString2(375804), crystalReport).Left = 1560
                controller.FindTextObject(Resources2.StringTable.GetString2(375808), crystalReport).Left = 1560
                controller.FindTextObject(Resources2.StringTable.GetString2(375812), crystalReport).Left = 1560
                controller.FindTextObject(Resources2.StringTable.GetString2(375816), crystalReport).Left = 1560
            End If

        Catch ex As SqlException
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(375820), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(375824), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Copies the record's charge lines into the report table and writes the three total texts.
    ''' Only rows whose flag column is True add to the totals. For example, a flagged row with
    ''' charge 12.50 and an unflagged row with charge 7.25 give totalCharge 12.5, and the total text
    ''' shows Format(12.5, AppState.AmountFormat).
    ''' </summary>
    Private Sub LoadCharges()

        Dim sql As String = ""

        Dim chargeRow As DataRow = Nothing
        Dim chargeTable As DataTable = Nothing
        Dim adapter As SqlDataAdapter = Nothing
        Dim chargeId As Integer
        Dim noCharges As Boolean = True

        Try
            totalCharge = 0
            totalDeduction = 0
            netAmount = 0

            ' Every branch sets chargeId to recordId. Only the SQL text depends on reportTypeId.
            If reportTypeId = 2 Or reportTypeId = 3 Then
                sql = Resources2.StringTable.GetString2(375828)

                chargeId = recordId
            ElseIf reportTypeId = 7 Then
                sql = Resources2.StringTable.GetString2(375832)

                chargeId = recordId
            Else

                sql = Resources2.StringTable.GetString2(375836)
                chargeId = recordId
            End If

            If sql <> "" Then
                sql = sql & Resources2.StringTable.GetString2(375840)
            End If

            chargeTable = New DataTable()
            adapter = New SqlDataAdapter(sql, AppState.DbConnection)
            ' The query reads its single parameter from chargeId. Clearing first keeps exactly one
            ' parameter on the command.
            adapter.SelectCommand.Parameters.Clear()
            adapter.SelectCommand.Parameters.AddWithValue(Resources2.StringTable.GetString2(375844), chargeId)
            adapter.Fill(chargeTable)

            ' Cleared so a reload does not keep the charge lines from an earlier run.
            reportData.Tables(Resources2.StringTable.GetString2(375848)).Rows.Clear()
            Dim rowIndex As Integer
            For rowIndex = 0 To chargeTable.Rows.Count - 1
                ' NewRow takes the table's schema, but the row only joins the table at Rows.Add
                ' after its columns are set.
                chargeRow = reportData.Tables(Resources2.StringTable.GetString2(375852)).NewRow

                chargeRow.Item(Resources2.StringTable.GetString2(375856)) = chargeTable.Rows(rowIndex).Item(Resources2.StringTable.GetString2(375860))

                ' Only flagged rows show amounts and count toward the totals. Unflagged rows show
                ' AppState.PlaceholderText in the three amount columns.
                If chargeTable.Rows(rowIndex).Item(Resources2.StringTable.GetString2(375864)) = True Then


                    chargeRow.Item(Resources2.StringTable.GetString2(375868)) = Format(chargeTable.Rows(rowIndex).Item(Resources2.StringTable.GetString2(375872)), AppState.AmountFormat)
                    chargeRow.Item(Resources2.StringTable.GetString2(375876)) = Format(chargeTable.Rows(rowIndex).Item(Resources2.StringTable.GetString2(375880)), AppState.AmountFormat)
                    chargeRow.Item(Resources2.StringTable.GetString2(375884)) = Format(chargeTable.Rows(rowIndex).Item(Resources2.StringTable.GetString2(375888)), AppState.AmountFormat)

                    ' Totals add the amounts after formatting with AppState.AmountFormat, not the raw
                    ' values, so they match the printed lines.
                    totalCharge = totalCharge + CDbl(Format(chargeTable.Rows(rowIndex).Item(Resources2.StringTable.GetString2(375892)), AppState.AmountFormat))
                    ' Each row's deduction and net amounts are added in the same formatted way as
                    ' its charge.
                    totalDeduction = totalDeduction + CDbl(Format(chargeTable.Rows(rowIndex).Item(Resources2.StringTable.GetString2(375896)), AppState.AmountFormat))
                    netAmount = netAmount + CDbl(Format(chargeTable.Rows(rowIndex).Item(Resources2.StringTable.GetString2(375900)), AppState.AmountFormat))

                    ' Stays True when the query returns no rows or no flagged rows. The three
                    ' total texts then show AppState.PlaceholderText.
                    noCharges = False
                Else
                    chargeRow.Item(Resources2.StringTable.GetString2(375904)) = AppState.PlaceholderText
                    chargeRow.Item(Resources2.StringTable.GetString2(375908)) = AppState.PlaceholderText
                    chargeRow.Item(Resources2.StringTable.GetString2(375912)) = AppState.PlaceholderText
                End If

                ' A value above 1 in this column makes the row show two dates joined by a
                ' separator string. Otherwise it shows a single date.
                If chargeTable.Rows(rowIndex).Item(Resources2.StringTable.GetString2(375916)) > 1 Then
                    chargeRow.Item(Resources2.StringTable.GetString2(375920)) = DateFormatting.FormatDate(chargeTable.Rows(rowIndex).Item(Resources2.StringTable.GetString2(375924)), True, True, True) & Resources2.StringTable.GetString2(375928) & DateFormatting.FormatDate(chargeTable.Rows(rowIndex).Item(Resources2.StringTable.GetString2(375932)), True, True, True)
                Else
                    chargeRow.Item(Resources2.StringTable.GetString2(375936)) = DateFormatting.FormatDate(chargeTable.Rows(rowIndex).Item(Resources2.StringTable.GetString2(375940)), True, True, True)
                End If

                reportData.Tables(Resources2.StringTable.GetString2(375944)).Rows.Add(chargeRow)
                chargeRow = Nothing
            Next

            ' When the loop found no flagged row, or no rows at all, the totals text shows
            ' AppState.PlaceholderText instead of 0.
            If noCharges = True Then

                controller.FindTextObject(Resources2.StringTable.GetString2(375948), crystalReport).Text = AppState.PlaceholderText
                controller.FindTextObject(Resources2.StringTable.GetString2(375952), crystalReport).Text = AppState.PlaceholderText
                controller.FindTextObject(Resources2.StringTable.GetString2(375956), crystalReport).Text = AppState.PlaceholderText
            Else

                controller.FindTextObject(Resources2.StringTable.GetString2(375960), crystalReport).Text = Format(totalCharge, AppState.AmountFormat)
                controller.FindTextObject(Resources2.StringTable.GetString2(375964), crystalReport).Text = Format(totalDeduction, AppState.AmountFormat)
                controller.FindTextObject(Resources2.StringTable.GetString2(375968), crystalReport).Text = Format(netAmount, AppState.AmountFormat)

            End If

        Catch ex As SqlException
            ' For SQL errors, the query text and recordId are passed as the error detail.
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(375972), ex.Message, sql & Resources2.StringTable.GetString2(375976) & recordId)
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(375980), ex.Message, "")
        Finally
            ' Runs on success and on error, so the temporary table is emptied either way.
            If Not chargeTable Is Nothing Then
                chargeTable.Rows.Clear()
                chargeTable = Nothing
            End If

            If Not adapter Is Nothing Then
                adapter = Nothing
            End If

        End Try


    End Sub

    ''' <summary>
    ''' Stores the arguments in fields and then calls ShowDialog, which raises Load. The fields must
    ''' be set before that call because Load reads them straight away. The call blocks until the
    ''' form closes, which on the print and export paths happens inside Load.
    ''' </summary>
    Public Sub ShowReport(ByVal formId As Integer, ByVal typeId As Integer, ByVal printReport As Boolean, Optional ByVal exportReport As Boolean = False)
        Try
            recordId = formId
            reportTypeId = typeId
            printOnly = printReport
            exportOnly = exportReport

            Me.ShowDialog()

        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(375984), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Hands the address lines to the controller with the fixed argument 14. A record id of zero or
    ''' less skips this.
    ''' </summary>
    Private Sub LoadAddress()

        Try

            If recordId > 0 Then
                controller.LoadAddressLines(crystalReport, 14)
            End If
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(375988), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Reads the name and suffix from the first result row. Extra rows are ignored, and with no
    ''' rows both fields keep their previous values. The command does not open
    ''' AppState.DbConnection, so ExecuteReader needs it open already.
    ''' </summary>
    Private Sub LoadRecordInfo()

        Dim sql As String = ""
        Dim command As SqlCommand = Nothing
        Dim reader As SqlDataReader = Nothing
        Dim infoId As Integer

        Try


            If reportTypeId = 2 Or reportTypeId = 3 Then

                sql = Resources2.StringTable.GetString2(375992)
                infoId = recordId

            ElseIf reportTypeId = 7 Then

                sql = Resources2.StringTable.GetString2(375996)
                infoId = recordId
            Else

                sql = Resources2.StringTable.GetString2(376000)
                infoId = recordId
            End If


            command = New SqlCommand()
            With command
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql

                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(376004), infoId)
                reader = .ExecuteReader

                ' HasRows is checked before Read, so an empty result does not throw when the
                ' columns are read.
                If reader.HasRows Then
                    reader.Read()
                    nameText = reader.Item(Resources2.StringTable.GetString2(376008)).ToString().Trim()
                    fileSuffix = reader.Item(Resources2.StringTable.GetString2(376012)).ToString().Trim()
                End If

            End With

        Catch ex As SqlException
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(376016), ex.Message, sql & Resources2.StringTable.GetString2(376020) & recordId)
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(376024), ex.Message, "")
        Finally
            ' The reader is closed in Finally because an open reader blocks other commands on the
            ' shared connection, such as the adapters used later in Load.
            If Not reader Is Nothing Then
                If Not reader.IsClosed Then
                    reader.Close()
                End If

                reader = Nothing
            End If

            If Not command Is Nothing Then
                command.Parameters.Clear()
                command = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Copies four AppState values into header text objects and then applies a font through the
    ''' controller. If any lookup throws, the assignments after it are skipped and the error is
    ''' reported.
    ''' </summary>
    Private Sub SetHeaderTexts()
        Try


            controller.FindTextObject(Resources2.StringTable.GetString2(376028), crystalReport).Text = AppState.headerText1
            controller.FindTextObject(Resources2.StringTable.GetString2(376032), crystalReport).Text = AppState.CurrentUser
            controller.FindTextObject(Resources2.StringTable.GetString2(376036), crystalReport).Text = AppState.ContactInfo
            controller.FindTextObject(Resources2.StringTable.GetString2(376040), crystalReport).Text = AppState.CurrentModule

            controller.SetFieldFont(Resources2.StringTable.GetString2(376044), crystalReport)

        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(376048), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes nameText and fileSuffix, so it must run after LoadRecordInfo. It also writes three
    ''' AppState-based texts and sets the report dates through the controller.
    ''' </summary>
    Private Sub SetReportTexts()
        Try

            controller.FindTextObject(Resources2.StringTable.GetString2(376052), crystalReport).Text = nameText
            controller.FindTextObject(Resources2.StringTable.GetString2(376056), crystalReport).Text = fileSuffix
            controller.FindTextObject(Resources2.StringTable.GetString2(376060), crystalReport).Text = AppState.DisabledMessage
            controller.FindTextObject(Resources2.StringTable.GetString2(376064), crystalReport).Text = AppState.MessageTokenOne & Resources2.StringTable.GetString2(376068)
            controller.FindTextObject(Resources2.StringTable.GetString2(376072), crystalReport).Text = AppState.AppName & Resources2.StringTable.GetString2(376076)

            ' Runs only if all five text assignments above succeed, because an exception jumps
            ' straight to the Catch.
            controller.SetReportDates(crystalReport, Resources2.StringTable.GetString2(376080), Resources2.StringTable.GetString2(376084))
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(376088), ex.Message, "")
        End Try
    End Sub

End Class
