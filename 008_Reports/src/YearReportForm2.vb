' Shows a yearly summary Crystal report in a viewer docked across the form. Form_Load fills the
' year list and defaults it to the year of AppState.ReferenceDate. It then creates the dataset and
' viewer and calls btnShow_Click, so a report appears without a click. Each btnShow_Click replaces
' the report document, rebuilds tblMain through ReportBuilder2 for 1 January of the chosen year,
' and sets header text and fonts. It then reloads tblCompany from the database and binds the
' dataset before handing the report to the viewer. FormClosed detaches the viewer, then closes and
' disposes the document.
Option Explicit On
Option Strict On

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms

Public Class YearReportForm2

    ''' <summary>
    ''' Holds tblMain, rebuilt on each show, and tblCompany, refilled from the database; created
    ''' once in Form_Load and reused afterwards.
    ''' </summary>
    Private DataSet As ReportDataSet33
    ''' <summary>
    ''' Current report document, Nothing until the first show; btnShow_Click closes it and replaces
    ''' it on every call.
    ''' </summary>
    Private RPT As ReportDocument
    ''' <summary>
    ''' Created along with the form, but docked and added to Controls only in Form_Load.
    ''' </summary>
    Private RPTCRV As New CrystalReportViewer
    Private ReportInfo As ReportController
    ''' <summary>
    ''' Prefix for the section label that ScriptCodeFitText passes to HandleError.
    ''' </summary>
    Dim ReportName As String = "Yearly Summary: "

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' ReportSource is cleared before Close and Dispose so the viewer no longer refers to a
    ''' document being torn down. The If covers a form closed before any report was built.
    ''' </summary>
    Private Sub Form_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        'detach and clean
        DataSet = Nothing
        RPTCRV.ReportSource = Nothing
        If RPT IsNot Nothing Then
            RPT.Close()
            RPT.Dispose()
        End If
        RPT = Nothing
        ReportInfo = Nothing
    End Sub

    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim yearFiller As ComboBoxFiller

        ' Reading TapeChartForm through My.Forms uses that form's default instance, creating it if
        ' none exists yet.
        Me.Icon = CType(My.Forms.TapeChartForm, Form).Icon
        Me.AllowFormChrome = AppState.allowFormChrome

        ReportInfo = New ReportController

        ' year selections
        yearFiller = New ComboBoxFiller
        yearFiller.FillComboBox(cboYear)
        ' btnShow_Click reads SelectedItem, not Text, so this default takes effect only when the
        ' year string matches an item the filler added.
        cboYear.Text = CStr(Year(AppState.ReferenceDate))
        yearFiller = Nothing

        DataSet = New ReportDataSet33
        With Me.RPTCRV
            .Dock = System.Windows.Forms.DockStyle.Fill
            .DisplayGroupTree = False
        End With

        Me.Controls.Add(Me.RPTCRV)
        ' Called directly so the report appears on open. It must follow the DataSet creation and
        ' Controls.Add above, since the handler fills DataSet and sets the viewer's source.
        btnShow_Click(sender, e)

    End Sub

    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click

        Dim reportPath As String
        Dim lcl_year As Integer
        Dim builder As ReportBuilder2
        Dim lcl_sql_string As String = ""

        ' The rpt path is AppState.LicenseKey with the file name appended directly; no separator
        ' is added here.
        reportPath = AppState.LicenseKey & "rptYearSummary.rpt"
        ' The previous document is detached and released before a new one is loaded, in the same
        ' order FormClosed uses.
        If RPT IsNot Nothing Then
            RPTCRV.ReportSource = Nothing
            RPT.Close()
            RPT.Dispose()
        End If
        RPT = New ReportDocument
        '
        ' load the report
        RPT.Load(reportPath)

        lcl_year = CInt(cboYear.SelectedItem)
        '
        ' clear data
        DataSet.Tables("tblMain").Rows.Clear()
        '
        ' fill data
        builder = New ReportBuilder2
        With builder
            ' GenerateReport receives 1 January of the chosen year, so 2023 gives 1/1/2023,
            ' together with the character Y.
            .GenerateReport(DataSet.Tables("tblMain"), DateSerial(CInt(cboYear.SelectedItem), 1, 1), "Y"c)
        End With
        builder = Nothing

        ' Name, date, kind, document and toolbar buttons are set on ReportInfo only when
        ' ShowParameters is on; the text objects below are filled either way.
        If AppSettings.ShowParameters Then
            With ReportInfo
                .ReportName = "Yearly Summary"
                .ReportDate = cboYear.Text
                .ReportKind = 3
                .ReportDocument = RPT
                .ReplaceToolbarButtons(RPTCRV)
            End With
        End If

        ReportInfo.FindTextObject("txtCompany", RPT).Text = AppState.headerText1
        ReportInfo.FindTextObject("txtUser", RPT).Text = AppState.CurrentUser
        ReportInfo.FindTextObject("txtContact", RPT).Text = AppState.ContactInfo
        ReportInfo.FindTextObject("txtModule", RPT).Text = AppState.CurrentModule
        ' txtYear takes the integer read from SelectedItem, while ReportDate above took
        ' cboYear.Text.
        ReportInfo.FindTextObject("txtYear", RPT).Text = CStr(lcl_year)
        ReportInfo.FindTextObject("txtMessage", RPT).Text = AppState.DisabledMessage
        ReportInfo.SetReportFooter(RPT, "txtFooter")
        ReportInfo.SetReportDates(RPT, "txtDateFrom", "txtDateTo")
        '
        ' fit to space
        ScriptCodeFitText()

        ' tblCompany is limited to rows whose ModuleID equals AppState.ClientModuleId. The new
        ' adapter is stored in the shared AppState.SqlAdapter, replacing whatever it held.
        lcl_sql_string = "SELECT * FROM tblCompany WHERE ModuleID = " & CStr(AppState.ClientModuleId)
        ' Fill adds rows to what the table already holds, so the table is emptied first.
        DataSet.Tables("tblCompany").Rows.Clear()
        AppState.SqlAdapter = New System.Data.SqlClient.SqlDataAdapter(lcl_sql_string, AppState.DbConnection)
        AppState.SqlAdapter.Fill(DataSet, "tblCompany")

        ' Bound only after both tables are filled, and handed to the viewer last so it renders the
        ' finished data.
        RPT.SetDataSource(DirectCast(DataSet, System.Data.DataSet))
        Me.RPTCRV.ReportSource = RPT
    End Sub

    ''' <summary>
    ''' Sets PrimaryFont on Field1 through Field36 and SecondaryFont on Total1 through Total12. An
    ''' exception in any call skips the rest and is reported as Yearly Summary: Normalize Fonts to
    ''' Fit.
    ''' </summary>
    Private Sub ScriptCodeFitText()
        Try
            ReportInfo.FindFieldObject("Field1", RPT).ApplyFont(AppState.PrimaryFont)
            ReportInfo.FindFieldObject("Field2", RPT).ApplyFont(AppState.PrimaryFont)
            ReportInfo.FindFieldObject("Field3", RPT).ApplyFont(AppState.PrimaryFont)
            ReportInfo.FindFieldObject("Field4", RPT).ApplyFont(AppState.PrimaryFont)
            ReportInfo.FindFieldObject("Field5", RPT).ApplyFont(AppState.PrimaryFont)
            ReportInfo.FindFieldObject("Field6", RPT).ApplyFont(AppState.PrimaryFont)
            ReportInfo.FindFieldObject("Field7", RPT).ApplyFont(AppState.PrimaryFont)
            ReportInfo.FindFieldObject("Field8", RPT).ApplyFont(AppState.PrimaryFont)
            ReportInfo.FindFieldObject("Field9", RPT).ApplyFont(AppState.PrimaryFont)
            ReportInfo.FindFieldObject("Field10", RPT).ApplyFont(AppState.PrimaryFont)
            ReportInfo.FindFieldObject("Field11", RPT).ApplyFont(AppState.PrimaryFont)
            ReportInfo.FindFieldObject("Field12", RPT).ApplyFont(AppState.PrimaryFont)
            ReportInfo.FindFieldObject("Field13", RPT).ApplyFont(AppState.PrimaryFont)
            ReportInfo.FindFieldObject("Field14", RPT).ApplyFont(AppState.PrimaryFont)
            ReportInfo.FindFieldObject("Field15", RPT).ApplyFont(AppState.PrimaryFont)
            ReportInfo.FindFieldObject("Field16", RPT).ApplyFont(AppState.PrimaryFont)
            ReportInfo.FindFieldObject("Field17", RPT).ApplyFont(AppState.PrimaryFont)
            ReportInfo.FindFieldObject("Field18", RPT).ApplyFont(AppState.PrimaryFont)
            ReportInfo.FindFieldObject("Field19", RPT).ApplyFont(AppState.PrimaryFont)
            ReportInfo.FindFieldObject("Field20", RPT).ApplyFont(AppState.PrimaryFont)
            ReportInfo.FindFieldObject("Field21", RPT).ApplyFont(AppState.PrimaryFont)
            ReportInfo.FindFieldObject("Field22", RPT).ApplyFont(AppState.PrimaryFont)
            ReportInfo.FindFieldObject("Field23", RPT).ApplyFont(AppState.PrimaryFont)
            ReportInfo.FindFieldObject("Field24", RPT).ApplyFont(AppState.PrimaryFont)
            ReportInfo.FindFieldObject("Field25", RPT).ApplyFont(AppState.PrimaryFont)
            ReportInfo.FindFieldObject("Field26", RPT).ApplyFont(AppState.PrimaryFont)
            ReportInfo.FindFieldObject("Field27", RPT).ApplyFont(AppState.PrimaryFont)
            ReportInfo.FindFieldObject("Field28", RPT).ApplyFont(AppState.PrimaryFont)
            ReportInfo.FindFieldObject("Field29", RPT).ApplyFont(AppState.PrimaryFont)
            ReportInfo.FindFieldObject("Field30", RPT).ApplyFont(AppState.PrimaryFont)
            ReportInfo.FindFieldObject("Field31", RPT).ApplyFont(AppState.PrimaryFont)
            ReportInfo.FindFieldObject("Field32", RPT).ApplyFont(AppState.PrimaryFont)
            ReportInfo.FindFieldObject("Field33", RPT).ApplyFont(AppState.PrimaryFont)
            ReportInfo.FindFieldObject("Field34", RPT).ApplyFont(AppState.PrimaryFont)
            ReportInfo.FindFieldObject("Field35", RPT).ApplyFont(AppState.PrimaryFont)
            ReportInfo.FindFieldObject("Field36", RPT).ApplyFont(AppState.PrimaryFont)
            ReportInfo.FindFieldObject("Total1", RPT).ApplyFont(AppState.SecondaryFont)
            ReportInfo.FindFieldObject("Total2", RPT).ApplyFont(AppState.SecondaryFont)
            ReportInfo.FindFieldObject("Total3", RPT).ApplyFont(AppState.SecondaryFont)
            ReportInfo.FindFieldObject("Total4", RPT).ApplyFont(AppState.SecondaryFont)
            ReportInfo.FindFieldObject("Total5", RPT).ApplyFont(AppState.SecondaryFont)
            ReportInfo.FindFieldObject("Total6", RPT).ApplyFont(AppState.SecondaryFont)
            ReportInfo.FindFieldObject("Total7", RPT).ApplyFont(AppState.SecondaryFont)
            ReportInfo.FindFieldObject("Total8", RPT).ApplyFont(AppState.SecondaryFont)
            ReportInfo.FindFieldObject("Total9", RPT).ApplyFont(AppState.SecondaryFont)
            ReportInfo.FindFieldObject("Total10", RPT).ApplyFont(AppState.SecondaryFont)
            ReportInfo.FindFieldObject("Total11", RPT).ApplyFont(AppState.SecondaryFont)
            ReportInfo.FindFieldObject("Total12", RPT).ApplyFont(AppState.SecondaryFont)

        Catch ex As Exception
            AppState.HandleError(ReportName & "Normalize Fonts to Fit", ex.Message, "")
        End Try
    End Sub


End Class
