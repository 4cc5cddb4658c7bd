' Shows a date-range report in a Crystal Reports viewer docked inside the form. On load the form
' creates the report document and the ReportController, sets the window title, and puts both date
' pickers on the reference date. It then runs the same routine as the Show button. That routine
' reloads the report file and fills its text objects from AppState. It then pulls rows from SQL
' Server through FillReportDataSet into the typed data set and binds that data set as the report
' source. IsPrinterReady switches the layout, the title and logo templates and the query text
' together.
Imports CrystalDecisions
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports CrystalDecisions.Windows.Forms
Imports System
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports asimsgbox
Imports zaldetiaMessageBox
Public Class DateRangeReportForm


#Region " Variable "

    ''' <summary>
    ''' Prefix for every error this form passes to AppState.HandleError, so messages show which form
    ''' raised them.
    ''' </summary>
    Dim mstrModuleName As String = Resources2.StringTable.GetString2(296732)
    ''' <summary>
    ''' Created in the Load handler and reused by every Show click; each click loads the report file
    ''' into it again.
    ''' </summary>
    Dim mreportDoc As ReportDocument
    ''' <summary>
    ''' Replaced with a new instance on each Show click, before FillReportDataSet clears and refills
    ''' its table.
    ''' </summary>
    Dim mobjDS As DateRangeDataSet
    ''' <summary>
    ''' Created once with the form; Show_Click docks it and adds it to Controls, and FormClosed
    ''' clears its source before the document is disposed.
    ''' </summary>
    Dim mobjCrvShowReport As CrystalReportViewer = New CrystalReportViewer
    ''' <summary>
    ''' Finds report objects by name and sets dates, footer and toolbar; Show_Click needs it and
    ''' mreportDoc to exist, which the Load handler ensures before its first call.
    ''' </summary>
    Dim mobjCrSL As ReportController

#End Region

    Public Sub New()
        InitializeComponent()

    End Sub

    Private Sub Show_Click(ByVal pSender As System.Object, ByVal pE As System.EventArgs) Handles btnShow.Click
        Dim mstrLogo As String = ""
        ' The report file path is the LicenseKey value with a fixed file name appended.
        Dim mstrFilePath As String = AppState.LicenseKey & Resources2.StringTable.GetString2(296736)
        Try
            ' Rejects a reversed range before the report is touched; equal dates pass and give a
            ' one-day report.
            If dtpFromDate.Value > dtpToDate.Value Then
                Call zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(296740), AppState.AppTitle, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' Loading from the file again starts each run from the stored layout, so suppression,
            ' positions and text set by an earlier click do not carry over.
            mreportDoc.Load(mstrFilePath)
            mobjDS = New DateRangeDataSet
            ' Without a ready printer, this hides one heading/field pair and two line objects, and
            ' sets fixed Left and Width values on other heading/field pairs.
            If Not AppState.IsPrinterReady Then
                mobjCrSL.FindTextObject(Resources2.StringTable.GetString2(296744), mreportDoc).ObjectFormat.EnableSuppress = True
                mobjCrSL.FindFieldObject(Resources2.StringTable.GetString2(296748), mreportDoc).ObjectFormat.EnableSuppress = True
                mobjCrSL.FindTextObject(Resources2.StringTable.GetString2(296752), mreportDoc).Left = 3480
                mobjCrSL.FindFieldObject(Resources2.StringTable.GetString2(296756), mreportDoc).Left = 3480
                mobjCrSL.FindTextObject(Resources2.StringTable.GetString2(296760), mreportDoc).Width = 7470
                mobjCrSL.FindFieldObject(Resources2.StringTable.GetString2(296764), mreportDoc).Width = 7470
                mobjCrSL.FindLineObject(Resources2.StringTable.GetString2(296768), mreportDoc).ObjectFormat.EnableSuppress = True
                mobjCrSL.FindLineObject(Resources2.StringTable.GetString2(296772), mreportDoc).ObjectFormat.EnableSuppress = True
            End If
            mobjCrSL.FindTextObject(Resources2.StringTable.GetString2(296776), mreportDoc).Text = AppState.headerText1
            mobjCrSL.FindTextObject(Resources2.StringTable.GetString2(296780), mreportDoc).Text = AppState.CurrentUser
            mobjCrSL.FindTextObject(Resources2.StringTable.GetString2(296784), mreportDoc).Text = AppState.ContactInfo
            mobjCrSL.FindTextObject(Resources2.StringTable.GetString2(296788), mreportDoc).Text = AppState.CurrentModule
            ' The logo line comes from a template whose placeholders are replaced with AppState
            ' values; only the printer-ready template also takes the printer queue.
            If AppState.IsPrinterReady Then
                mstrLogo = Resources2.StringTable.GetString2(296792).Replace(Resources2.StringTable.GetString2(296796), AppState.ContactState)
                mstrLogo = mstrLogo.Replace(Resources2.StringTable.GetString2(296800), AppState.AppName)
                mstrLogo = mstrLogo.Replace(Resources2.StringTable.GetString2(296804), AppState.PrinterQueue)
            Else
                mstrLogo = Resources2.StringTable.GetString2(296808).Replace(Resources2.StringTable.GetString2(296812), AppState.ContactState)
                mstrLogo = mstrLogo.Replace(Resources2.StringTable.GetString2(296816), AppState.AppName)
            End If
            ' The heading text is the logo line followed by the from and to dates, both in
            ' AppState.dateFormat.
            mobjCrSL.FindTextObject(Resources2.StringTable.GetString2(296820), mreportDoc).Text = mstrLogo & Resources2.StringTable.GetString2(296824) & Format(dtpFromDate.Value, AppState.dateFormat) & Resources2.StringTable.GetString2(296828) & Format(dtpToDate.Value, AppState.dateFormat)
            mobjCrSL.FindTextObject(Resources2.StringTable.GetString2(296832), mreportDoc).Text = AppState.DisabledMessage
            mobjCrSL.FindTextObject(Resources2.StringTable.GetString2(296836), mreportDoc).Text = AppState.AppName
            mobjCrSL.FindTextObject(Resources2.StringTable.GetString2(296840), mreportDoc).Text = AppState.PrinterQueue
            ' Dates, data and footer are all set before SetDataSource binds the filled data set;
            ' FillReportDataSet relies on the new data set created above.
            mobjCrSL.SetReportDates(mreportDoc, Resources2.StringTable.GetString2(296844), Resources2.StringTable.GetString2(296848))
            Call FillReportDataSet()
            mobjCrSL.SetReportFooter(mreportDoc, Resources2.StringTable.GetString2(296852))
            mreportDoc.SetDataSource(mobjDS)
            With mobjCrvShowReport
                .Dock = System.Windows.Forms.DockStyle.Fill
                .DisplayGroupTree = False
            End With

            ' The custom toolbar is fitted only when ShowParameters is on; the report date given
            ' to it is the from date alone.
            If AppSettings.ShowParameters Then
                With mobjCrSL
                    .ReportName = Resources2.StringTable.GetString2(296856) & AppState.AppName & Resources2.StringTable.GetString2(296860)
                    .ReportDate = DateFormatting.FormatDate(CStr(dtpFromDate.Value), False, True, True)
                    .ReportKind = 6
                    .ReportDocument = mreportDoc
                    .ReplaceToolbarButtons(mobjCrvShowReport)
                End With
            End If

            ' On later clicks the viewer is already a child of this form, so adding it again keeps
            ' a single instance.
            Me.Controls.Add(mobjCrvShowReport)
            mobjCrvShowReport.ReportSource = mreportDoc

        Catch ex As Exception
            ' Any failure in this routine, such as a missing report file or object name, is
            ' reported through HandleError rather than raised.
            AppState.HandleError(mstrModuleName & Resources2.StringTable.GetString2(296864), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Queries rows for the picked range and copies each into the report table. The date column is
    ''' left unset on rows whose date and the two values tracked in mstrPreviousInvoiceNo and
    ''' mstrPreviousCustID match the row before.
    ''' </summary>
    Private Sub FillReportDataSet()
        Dim mobjSDA As SqlDataAdapter
        Dim mobjDT As DataTable
        Dim mstrCmdText As String = ""
        Dim mdrNewrow As DataRow
        Dim mdtePreviousDate As Date
        Dim mstrPreviousInvoiceNo As String
        Dim mstrPreviousCustID As String

        mobjDT = Nothing
        mobjSDA = Nothing
        mdrNewrow = Nothing
        mstrPreviousInvoiceNo = ""
        mstrPreviousCustID = ""
        Try
            ' The query is built from fixed text pieces; two extra pieces go in only when the
            ' printer is ready, and both variants end with the same closing piece.
            mstrCmdText = Resources2.StringTable.GetString2(296868)
            If AppState.IsPrinterReady Then
                mstrCmdText += Resources2.StringTable.GetString2(296872)
                mstrCmdText += Resources2.StringTable.GetString2(296876)
            End If
            mstrCmdText += Resources2.StringTable.GetString2(296880)

            ' Empties the target table before filling, so a run never adds to earlier rows.
            mobjDS.Tables(Resources2.StringTable.GetString2(296884)).Rows.Clear()
            mobjSDA = New SqlDataAdapter
            mobjDT = New DataTable

            mobjSDA.SelectCommand = New SqlCommand(mstrCmdText, AppState.DbConnection)
            mobjSDA.SelectCommand.Parameters.Clear()
            ' Both dates are sent as strings produced by DateFormatting.FormatDate; the third
            ' parameter is a fixed 6, the same value given as ReportKind.
            mobjSDA.SelectCommand.Parameters.AddWithValue(Resources2.StringTable.GetString2(296888), DateFormatting.FormatDate(CStr(dtpFromDate.Value), False, True, True))
            mobjSDA.SelectCommand.Parameters.AddWithValue(Resources2.StringTable.GetString2(296892), DateFormatting.FormatDate(CStr(dtpToDate.Value), False, True, True))
            mobjSDA.SelectCommand.Parameters.AddWithValue(Resources2.StringTable.GetString2(296896), 6)
            ' Fill opens the shared connection if it is closed and returns it to its earlier state
            ' afterwards.
            mobjSDA.Fill(mobjDT)
            mobjSDA.Dispose()

            ' An empty result leaves the report table empty, and the report shows no rows.
            For intRow As Integer = 0 To mobjDT.Rows.Count - 1
                mdrNewrow = mobjDS.ReportTable.NewRow()
                mdrNewrow(Resources2.StringTable.GetString2(296900)) = mobjDT.Rows(intRow)(Resources2.StringTable.GetString2(296904))
                mdrNewrow(Resources2.StringTable.GetString2(296908)) = mobjDT.Rows(intRow)(Resources2.StringTable.GetString2(296912))
                mdrNewrow(Resources2.StringTable.GetString2(296916)) = mobjDT.Rows(intRow)(Resources2.StringTable.GetString2(296920))
                mdrNewrow(Resources2.StringTable.GetString2(296924)) = mobjDT.Rows(intRow)(Resources2.StringTable.GetString2(296928))
                mdrNewrow(Resources2.StringTable.GetString2(296932)) = mobjDT.Rows(intRow)(Resources2.StringTable.GetString2(296936))

                ' mdtePreviousDate starts at the Date default, so the first row takes this branch
                ' unless its date is that default. Example: rows (3 Jan, A, 7), (3 Jan, A, 7), (3
                ' Jan, B, 7) get a date on rows one and three only.
                If CDate(mobjDT.Rows(intRow)(Resources2.StringTable.GetString2(296940))).Date <> mdtePreviousDate.Date Or mobjDT.Rows(intRow)(Resources2.StringTable.GetString2(296944)) <> mstrPreviousInvoiceNo Or mobjDT.Rows(intRow)(Resources2.StringTable.GetString2(296948)) <> mstrPreviousCustID Then
                    mdrNewrow(Resources2.StringTable.GetString2(296952)) = Format(mobjDT.Rows(intRow)(Resources2.StringTable.GetString2(296956)), AppState.dateFormat)
                    mdtePreviousDate = CDate(mobjDT.Rows(intRow)(Resources2.StringTable.GetString2(296960))).Date
                    mstrPreviousInvoiceNo = CStr(mobjDT.Rows(intRow)(Resources2.StringTable.GetString2(296964)))
                    mstrPreviousCustID = CStr(mobjDT.Rows(intRow)(Resources2.StringTable.GetString2(296968)))
                End If
                ' Every query row becomes one report row; rows differ only in whether the date
                ' column was set.
                mobjDS.ReportTable.Rows.Add(mdrNewrow)
            Next

        Catch sqlex As SqlException
            ' SQL errors are reported together with the command text; other errors are reported
            ' without it.
            AppState.HandleError(mstrModuleName & Resources2.StringTable.GetString2(296972), sqlex.Message, mstrCmdText)
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & Resources2.StringTable.GetString2(296976), ex.Message, "")
        Finally
            If Not mobjSDA Is Nothing Then mobjSDA = Nothing
            If Not mobjDT Is Nothing Then mobjDT = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Clears the viewer's source before closing and disposing the document, so the viewer no
    ''' longer refers to it.
    ''' </summary>
    Private Sub SalesInvDetail_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        mobjDS = Nothing
        mobjCrSL = Nothing
        If mreportDoc IsNot Nothing Then
            mobjCrvShowReport.ReportSource = Nothing
            mreportDoc.Close()
            mreportDoc.Dispose()
        End If
        mreportDoc = Nothing
    End Sub

    Private Sub SalesInvDetail_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strReportTitle As String = ""
        Me.Icon = My.Forms.TapeChartForm.Icon
        Me.AllowFormChrome = AppState.allowFormChrome
        ' Both pickers start at ReferenceDate, so the first report covers that single day.
        dtpFromDate.Value = AppState.ReferenceDate
        dtpToDate.Value = AppState.ReferenceDate
        mreportDoc = New ReportDocument()
        mobjCrSL = New ReportController
        ' The title template is chosen by the printer flag; only the printer-ready template takes
        ' the printer queue.
        If Not AppState.IsPrinterReady Then
            strReportTitle = Resources2.StringTable.GetString2(296980)
            strReportTitle = Replace(strReportTitle, Resources2.StringTable.GetString2(296984), AppState.ContactState)
            strReportTitle = Replace(strReportTitle, Resources2.StringTable.GetString2(296988), AppState.AppName)
        Else
            strReportTitle = Resources2.StringTable.GetString2(296992)
            strReportTitle = Replace(strReportTitle, Resources2.StringTable.GetString2(296996), AppState.ContactState)
            strReportTitle = Replace(strReportTitle, Resources2.StringTable.GetString2(297000), AppState.AppName)
            strReportTitle = Replace(strReportTitle, Resources2.StringTable.GetString2(297004), AppState.PrinterQueue)
        End If

        Me.Text = strReportTitle
        ' The report is produced at once by calling the Show handler directly, after the document
        ' and controller above exist.
        Call Show_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Only the from picker is handled. Leaving it with a date after the to date moves the to date
    ''' up, e.g. from 10 Mar with to 5 Mar makes both 10 Mar. A to date set below the from date is
    ''' still rejected by Show_Click.
    ''' </summary>
    Private Sub dtp_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles dtpFromDate.Validating
        Try
            If dtpFromDate.Value > dtpToDate.Value Then
                dtpToDate.Value = dtpFromDate.Value
            End If

        Catch ex As Exception
            AppState.HandleError(mstrModuleName & Resources2.StringTable.GetString2(297008), ex.Message, "")
        End Try
    End Sub
End Class
