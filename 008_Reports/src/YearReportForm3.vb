' Shows a yearly report in a viewer docked on this form and rebuilds it for whichever year is
' picked in the combo box. Load fills the year list, selects the working year, creates the dataset
' and viewer, then runs the same path as the Show button. Each show loads the report file into a
' new document, refills table "r1" through ReportBuilder2 for January 1 of the year, and sets
' header texts, footer and dates through ReportController. It then applies fonts, binds the
' dataset and hands the document to the viewer. The document and dataset persist between clicks
' and are released when the form closes.
Imports CrystalDecisions.CrystalReports.Engine

Public Class YearReportForm3


    ''' <summary>
    ''' Dataset bound to the report. It is created once in Load, before the first show, and reused
    ''' on every click. Its "r1" table is emptied before each rebuild.
    ''' </summary>
    Private adapter As ReportDataSet34
    ''' <summary>
    ''' The single report document currently shown. It is closed and disposed before being replaced
    ''' and again when the form closes.
    ''' </summary>
    Private crs As ReportDocument
    Private combo As ComboBoxFiller
    ''' <summary>
    ''' Created with the form but only placed on it during Load, where it is docked to fill the
    ''' client area.
    ''' </summary>
    Private crvReport As New CrystalDecisions.Windows.Forms.CrystalReportViewer

    ''' <summary>
    ''' Created in Load and kept for the form's lifetime. Every show uses it for object lookups,
    ''' footer, dates and toolbar setup.
    ''' </summary>
    Private crf As ReportController

    ''' <summary>
    ''' Clears the viewer's source so it no longer holds the document, closes the document, then
    ''' drops the form's other references.
    ''' </summary>
    Private Sub frmReportViewerYearly_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        adapter = Nothing
        crvReport.ReportSource = Nothing
        ' crs stays Nothing until the first show assigns it, so the close and dispose step is
        ' skipped in that case.
        If crs IsNot Nothing Then
            crs.Close()
            crs.Dispose()
        End If
        crs = Nothing
        crf = Nothing
        combo = Nothing

    End Sub

    Private Sub frmReportViewerYearly_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Reading My.Forms.TapeChartForm goes through the VB default form instance, which creates
        ' that form if it does not exist yet.
        Me.Icon = CType(My.Forms.TapeChartForm, Form).Icon
        Me.AllowFormChrome = AppState.allowFormChrome
        combo = New ComboBoxFiller
        crf = New ReportController
        combo.FillComboBox(Me.cboYear)
        ' With an empty list nothing gets selected, and the later CInt(SelectedItem) in the show
        ' handler then turns Nothing into 0.
        If Me.cboYear.Items.Count > 0 Then
            Me.cboYear.SelectedItem = AppState.WorkingYear
        End If
        ' The filler is needed only to populate the list, so it is released straight away.
        combo = Nothing
        ' Must exist before the show call below, because that handler clears and fills its "r1"
        ' table.
        adapter = New ReportDataSet34

        With Me.crvReport
            .Dock = DockStyle.Fill
            .DisplayGroupTree = False
        End With
        ' The viewer is added first and the first report is shown right away. Opening the form
        ' therefore displays the working year without a click.
        Me.Controls.Add(Me.crvReport)
        Me.btnShow_Click(sender, e)
    End Sub

    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Dim mpath As String
        Dim report As ReportBuilder2

        ' The file name is appended directly, so LicenseKey must already end with a path
        ' separator.
        mpath = AppState.LicenseKey & "rpt_09_01C_FACIS_Cover.rpt"
        ' A new document is loaded on every click, replacing the previous one in crs, which is
        ' closed first.
        If crs IsNot Nothing Then
            crvReport.ReportSource = Nothing
            crs.Close()
            crs.Dispose()
        End If
        crs = New ReportDocument
        crs.Load(mpath)

        ' Load Report
        Dim fy As Integer = CInt(Me.cboYear.SelectedItem)

        ' Without this the table would still hold the rows of the previously shown year when this
        ' run fills it.
        adapter.Tables("r1").Rows.Clear()

        report = New ReportBuilder2
        ' The date passed is always January 1 of the selected year; the builder reference is
        ' dropped right after the call.
        report.GenerateReport(adapter.Tables("r1"), DateSerial(fy, 1, 1), "Y"c)
        report = Nothing

        ' Only this branch gives crf the document and replaces the viewer's toolbar buttons. The
        ' later calls pass crs explicitly instead.
        If AppSettings.ShowParameters Then

            With crf
                .ReportName = "ZALDETIAReports.ReportViewer"
                .ReportDate = Me.cboYear.Text
                .ReportKind = 3
                .ReportDocument = crs
                .ReplaceToolbarButtons(crvReport)
            End With

        End If


        ' Header text objects are looked up by name in the freshly loaded document. There is no
        ' Try in this handler, so a failing lookup ends the click before the data is bound. fy is
        ' an Integer assigned to Text, so 2023 becomes "2023".
        With crf
            .FindTextObject("ptxtREF_PATR0A", crs).Text = AppState.headerText1
            .FindTextObject("ptxtREF_PATR0B", crs).Text = AppState.CurrentUser
            .FindTextObject("ptxtREF_PATR0C", crs).Text = AppState.ContactInfo
            .FindTextObject("ptxtREF_PATR0D", crs).Text = AppState.CurrentModule
            .FindTextObject("ptxtyr", crs).Text = fy
            .FindTextObject("ptxtSPS", crs).Text = AppState.DisabledMessage
        End With

        ' Footer and date settings are applied by crf to named objects inside crs. Like the header
        ' texts, they must follow crs.Load, because a new document starts from the file's
        ' defaults.
        crf.SetReportFooter(crs, "rptItems")

        crf.SetReportDates(crs, "pgf-main.Txt", "")


        ' Fonts and data are set before the document goes to the viewer, so the viewer receives it
        ' fully prepared.
        SetFontToEntireReport()
        crs.SetDataSource(adapter)


        ' Assigning the source last means the viewer never refers to a document that is still
        ' being loaded or filled.
        crvReport.ReportSource = crs
    End Sub

    ''' <summary>
    ''' Applies PrimaryFont or SecondaryFont to a fixed list of named field objects in crs, with the
    ''' font chosen per name in the code. One Try covers every call, so the first failure skips all
    ''' the remaining names while earlier changes stay applied. For example, a failure at "r9"
    ''' leaves r10 through u13 unchanged.
    ''' </summary>
    Private Sub SetFontToEntireReport()

        Try

            crf.FindFieldObject("rs01", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("rs02", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("rs03", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("rs04", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("rs05", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("rs06", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("rs07", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("rs08", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("rs09", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("rs10", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("rs11", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("rs12", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("rs13", crs).ApplyFont(AppState.PrimaryFont)

            crf.FindFieldObject("rs14", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("rs15", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("rs16", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("rs17", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("rs18", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("rs19", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("rs20", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("rs21", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("rs22", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("rs23", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("rs24", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("rs25", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("rs26", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("rs27", crs).ApplyFont(AppState.PrimaryFont)

            crf.FindFieldObject("r1", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("r2", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("r3", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("r3b", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("r4", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("r5", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("r6", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("r7", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("r8", crs).ApplyFont(AppState.PrimaryFont)
            ' From r9 through r16 the secondary font is used. The s, t and u groups mix both fonts
            ' name by name.
            crf.FindFieldObject("r9", crs).ApplyFont(AppState.SecondaryFont)
            crf.FindFieldObject("r10", crs).ApplyFont(AppState.SecondaryFont)
            crf.FindFieldObject("r11", crs).ApplyFont(AppState.SecondaryFont)
            crf.FindFieldObject("r12", crs).ApplyFont(AppState.SecondaryFont)
            crf.FindFieldObject("r13", crs).ApplyFont(AppState.SecondaryFont)

            crf.FindFieldObject("r14", crs).ApplyFont(AppState.SecondaryFont)
            crf.FindFieldObject("r15", crs).ApplyFont(AppState.SecondaryFont)
            crf.FindFieldObject("r16", crs).ApplyFont(AppState.SecondaryFont)

            crf.FindFieldObject("s1", crs).ApplyFont(AppState.SecondaryFont)
            crf.FindFieldObject("s2", crs).ApplyFont(AppState.SecondaryFont)
            crf.FindFieldObject("s3", crs).ApplyFont(AppState.SecondaryFont)
            crf.FindFieldObject("s4", crs).ApplyFont(AppState.SecondaryFont)
            crf.FindFieldObject("s5", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("s6", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("s7", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("s8", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("s10", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("s11", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("s12", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("s13", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("s14", crs).ApplyFont(AppState.PrimaryFont)


            crf.FindFieldObject("s15", crs).ApplyFont(AppState.SecondaryFont)
            crf.FindFieldObject("s16", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("s17", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("s18", crs).ApplyFont(AppState.SecondaryFont)
            crf.FindFieldObject("s19", crs).ApplyFont(AppState.SecondaryFont)
            crf.FindFieldObject("s20", crs).ApplyFont(AppState.SecondaryFont)
            crf.FindFieldObject("s21", crs).ApplyFont(AppState.SecondaryFont)

            crf.FindFieldObject("t1", crs).ApplyFont(AppState.SecondaryFont)
            crf.FindFieldObject("t2", crs).ApplyFont(AppState.SecondaryFont)
            crf.FindFieldObject("t3", crs).ApplyFont(AppState.SecondaryFont)
            crf.FindFieldObject("t4", crs).ApplyFont(AppState.SecondaryFont)
            crf.FindFieldObject("t5", crs).ApplyFont(AppState.SecondaryFont)
            crf.FindFieldObject("t6", crs).ApplyFont(AppState.SecondaryFont)
            crf.FindFieldObject("t7", crs).ApplyFont(AppState.SecondaryFont)
            crf.FindFieldObject("t8", crs).ApplyFont(AppState.SecondaryFont)
            crf.FindFieldObject("t9", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("t10", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("t11", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("t12", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("t13", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("t14", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("t15", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("t16", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("t17", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("t18", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("t19", crs).ApplyFont(AppState.PrimaryFont)


            crf.FindFieldObject("u1", crs).ApplyFont(AppState.PrimaryFont)
            crf.FindFieldObject("u2", crs).ApplyFont(AppState.SecondaryFont)
            crf.FindFieldObject("u3", crs).ApplyFont(AppState.SecondaryFont)
            crf.FindFieldObject("u4", crs).ApplyFont(AppState.SecondaryFont)
            crf.FindFieldObject("u5", crs).ApplyFont(AppState.SecondaryFont)
            crf.FindFieldObject("u6", crs).ApplyFont(AppState.SecondaryFont)
            crf.FindFieldObject("u7", crs).ApplyFont(AppState.SecondaryFont)
            crf.FindFieldObject("u8", crs).ApplyFont(AppState.SecondaryFont)
            crf.FindFieldObject("u9", crs).ApplyFont(AppState.SecondaryFont)
            crf.FindFieldObject("u10", crs).ApplyFont(AppState.SecondaryFont)
            crf.FindFieldObject("u11", crs).ApplyFont(AppState.SecondaryFont)
            crf.FindFieldObject("u12", crs).ApplyFont(AppState.SecondaryFont)
            crf.FindFieldObject("u13", crs).ApplyFont(AppState.SecondaryFont)


        Catch ex As Exception
            ' The error is only reported here and not rethrown. The show handler then continues to
            ' bind the data and display the report with whatever fonts were applied.
            AppState.HandleError("error " & ex.Source, ex.Message, "")
        End Try

    End Sub
End Class
